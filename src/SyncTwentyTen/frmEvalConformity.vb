''' <summary>
''' A form whose buttons either end the application or open web pages through Display_HTML_Page,
''' always passing True. Closing shuts the form, ends the RDO session, then stops the process. The
''' problem and suggestion handlers add the executing assembly's file version to the page address as
''' a query parameter.
''' </summary>
Public Class frmEvalConformity

    Private Sub CloseForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseForm.Click
        Me.Close()
        ' End runs right after Close_RDO_Session and terminates the whole process, so nothing else
        ' runs after this handler.
        Close_RDO_Session()
        End

    End Sub
    Private Sub ProblemReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strPopupPage As String
        Dim strVersionNumber As String
        strVersionNumber = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Dim strProduct As String
        ' The product value is fixed here, whereas the suggestion handler uses the assembly name.
        strProduct = "torvolio-Sync-2011"
        strPopupPage = "http://www.vendor.example/problem-synchronizer.htm?product=" & strProduct & "&versionnumber=" & strVersionNumber
        Display_HTML_Page(strPopupPage, True)
    End Sub

    Private Sub SuggestImprovement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim strPopupPage As String
        Dim strVersionNumber As String
        strVersionNumber = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
        Dim strProduct As String
        strProduct = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name.ToString
        strPopupPage = "http://www.vendor.example/product-suggest-synchronizer.htm?product=" & strProduct & "&version=" & strVersionNumber
        ' Only spaces are encoded, for example an assembly named "My App" becomes "My%20App";
        ' other characters pass through unchanged.
        strPopupPage = Replace(strPopupPage, " ", "%20")
        Display_HTML_Page(strPopupPage, True)

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Purchase.Click
        ' The purchase address comes from shared global reseller settings.
        Display_HTML_Page(GlobalVariables.Reseller_Pages.strReseller_Purchase_Page_1_Users, True)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Contact.Click
        Display_HTML_Page("http://www.vendor.example/contactus.html", True)
    End Sub

    Private Sub frmEvalConformity_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
