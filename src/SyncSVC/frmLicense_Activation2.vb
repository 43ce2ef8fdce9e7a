' Shows the licence entry form with the machine's current serial number, read from registration
' data and split into four dash-separated groups in a read-only style field. Cancel clears the
' shared bolLicenseEnteredAndValid flag before closing, so code that opened the form sees no valid
' licence. Clicking either text box selects its whole contents for quick copying or replacing, and
' the window title carries the shared Software_Heading text.
Option Strict Off
Option Explicit On

Friend Class frmLicense_Activation2
	Inherits System.Windows.Forms.Form
	Private oCDKey As New CDKey
	Public Number_Of_Users As Integer
    Public strEncryptionString1Year As String
    Public strEncryptionRExp As String
    Const Date_License_To As String = "1/01/2100"

    ''' <summary>
    ''' The flag is set before Close, so it is already False when the caller resumes after the form
    ''' shuts.
    ''' </summary>
    Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
        bolLicenseEnteredAndValid = False
        Me.Close()
	End Sub
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strRes As String
        Dim strCompName As String
        ' Reserved_Len is the length passed to Get_Registration_Data. The serial is built from the
        ' first 17 characters in groups of 5-4-4-4, e.g. ABCDE1234FGHI5678 becomes
        ' ABCDE-torvolio4-FGHI-5678. Shorter data gives empty groups, and an empty result shows "---".
        Const Reserved_Len As Integer = 500

        ' ****************************************************************************************
        ' Get current serial number.
        ' ****************************************************************************************
        strRes = Get_Registration_Data(Reserved_Len)
        If Len(strRes) = 0 Then
        End If

        ' ****************************************************************************************
        ' Create Serial number data entry fields
        ' ****************************************************************************************
        Me.txtSerialNumber.Text = Mid(strRes, 1, 5) & "-" & Mid(strRes, 6, 4) & "-" & Mid(strRes, 10, 4) & "-" & Mid(strRes, 14, 4)

        strCompName = ""

        ' The title is set on every load, so any change to Software_Heading shows the next time
        ' the form opens.
        Me.Text = "License Entry: " & Software_Heading

    End Sub

    Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click

    End Sub

    ''' <summary>
    ''' Selecting from 0 for the full length lets a pasted key replace the old one, and on an empty
    ''' box the length is 0, so nothing is selected.
    ''' </summary>
    Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
        txtLicense.SelectionStart = 0
        txtLicense.SelectionLength = Len(txtLicense.Text)

    End Sub

    ''' <summary>
    ''' The serial is shown whole, dashes included, so one click selects the full formatted value.
    ''' </summary>
    Private Sub txtSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerialNumber.Click

        txtSerialNumber.SelectionStart = 0
        txtSerialNumber.SelectionLength = Len(txtSerialNumber.Text)
    End Sub

    Private Sub txtUnlockCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUnlockCode.TextChanged
        txtLicense.SelectionStart = 0
        txtLicense.SelectionLength = Len(txtLicense.Text)

    End Sub


    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
