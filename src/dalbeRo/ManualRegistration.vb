' Builds product registration URLs and opens them in the default browser. Both registration
' routines split a 17-character serial into 5-4-4-4 groups, add query parameters to
' Melritra_Registration_Page, call Display_HTML_Page and then tell the user to follow the emailed
' directions. Web_Registration reads the serial from the registration data and adds machine
' details from Get_Ip_Address, Get_Hostname, Get_User_Name and Get_Cpu_ID. If the browser cannot
' be started, Display_HTML_Page copies the URL to the clipboard instead.
Imports System.Net
Imports System.Security
Imports System.Security.Principal
Imports System.Management

Module ManualRegistration

    Private Sub Manual_Registration(ByVal strSerialNumber As String, ByVal strLicenseNumber As String, ByVal strUsername As String, ByVal strUsercompany As String, ByVal strUserEmailLicense As String)
        Dim strURL_With_Data As String

        strSerialNumber = strSerialNumber
        ' Mid takes 5, 4, 4 and 4 characters, so "12345678901234567" becomes
        ' "12345-6789-0123-4567"; a shorter serial still gets all three dashes, with short or
        ' empty groups.
        strSerialNumber = Mid(strSerialNumber, 1, 5) + "-" + Mid(strSerialNumber, 6, 4) + "-" + Mid(strSerialNumber, 10, 4) + "-" + Mid(strSerialNumber, 14, 4)

        ' Slot 1 gets the license with its spaces, dashes and underscores removed, but the URL
        ' below still carries the license as it was typed, twice.
        Set_Registration_Data(1, clean_up_license((strLicenseNumber)))
        strURL_With_Data = Melritra_Registration_Page + "?serialnumber=" + strSerialNumber + "&product=" + Software_Heading + "&licensenumber=" + strLicenseNumber + "&fullname=" + strUsername + "&company=" + strUsercompany + "&emailaddress=" + strUserEmailLicense + "&license=" + strLicenseNumber + "&productid=" & Product_Identification_Number
        Display_HTML_Page((strURL_With_Data), True)
        MsgBox("Please follow the directions Emailed to you to activate your product.", MsgBoxStyle.OkOnly, "Manual Registration Message")

    End Sub
    Sub Web_Registration()
        Dim fred As String
        Dim strURL_With_Data As String
        Dim strIPA As String
        Dim strHostname As String

        strIPA = Get_Ip_Address()
        strHostname = Get_Hostname()

        ' Nothing is replaced with an empty string before the purchase page is added as the last
        ' parameter.
        If Melritra_Purchase_Page Is Nothing Then
            Melritra_Purchase_Page = ""
        End If

        ' Slot 500 holds the serial, which is grouped the same way as in Manual_Registration.
        fred = Get_Registration_Data(500)
        fred = fred
        fred = Mid(fred, 1, 5) + "-" + Mid(fred, 6, 4) + "-" + Mid(fred, 10, 4) + "-" + Mid(fred, 14, 4)

        ' The CPU ID is sent twice: after a "+" on the serial number and as control3d.
        strURL_With_Data = Melritra_Registration_Page + "?serialnumber=" + fred + "+" + Get_Cpu_ID() _
                + "&product=" + Software_Heading + "&productversion=" + Our_Product_Version_Number _
                + "&productusers=" + strNumUsers + "&control2=" + Get_User_Name() + "&control3d=" + Get_Cpu_ID() _
                + "&HName=" + strHostname + "&IPA=" + strIPA + "&PurchasePage=" + Melritra_Purchase_Page

        Display_HTML_Page((strURL_With_Data), True)
        MsgBox("Please follow the directions Emailed to you to activate your product.", MsgBoxStyle.OkOnly, "License Activation")
    End Sub

    ''' <summary>
    ''' Returns the last address in the local host lookup, because each pass of the loop overwrites
    ''' the result; an empty list or any exception gives "".
    ''' </summary>
    Public Function Get_Ip_Address() As String
        Dim ipAddressList As IPAddress()
        Dim ipAddr As IPAddress

        Get_Ip_Address = ""
        Try
            ' Get the IP's from our local host 
            ipAddressList = System.Net.Dns.GetHostAddresses("")
            If ipAddressList.Count > 0 Then
                For Each ipAddr In ipAddressList
                    Get_Ip_Address = ipAddr.ToString
                Next
            End If
        Catch x As Exception
            Err.Clear()
            Get_Ip_Address = ""
        End Try

    End Function
    Function Get_Hostname() As String
        Dim strHostName As String

        Try
            strHostName = System.Net.Dns.GetHostName()
            Return strHostName
        Catch x As Exception
            Err.Clear()
            strHostName = "NoName"
        End Try

    End Function
    Public Function Get_User_Name() As String
        Try
            Dim strIdentity As String
            strIdentity = System.Security.Principal.WindowsIdentity.GetCurrent().Name

            Get_User_Name = strIdentity
        Catch x As Exception
            Get_User_Name = ""
        End Try

    End Function

    ''' <summary>
    ''' Under On Error Resume Next a failed Process.Start only sets Err; when bolReportError is True
    ''' the URL goes to the clipboard and paste instructions are shown, otherwise the failure passes
    ''' silently.
    ''' </summary>
    Sub Display_HTML_Page(ByVal strHTMLPage_To_Display As String, ByVal bolReportError As Boolean)
        On Error Resume Next
        Err.Clear()
        System.Diagnostics.Process.Start(strHTMLPage_To_Display)

        If Err.Number Then
            Err.Clear()
            If bolReportError Then
                Clipboard.SetDataObject(strHTMLPage_To_Display)
                MsgBox("Your Windows security settings disabled our software from opening the link to the online page requested." & vbCrLf & "The link has been copied to the Windows clipboard. To access the page, do the following:" & vbCrLf & "    1. Start your Web Browser" & vbCrLf & "    2. Position the cursor on the links box." & vbCrLf & "    3. Type Ctrl-V to paste the link to the web browser." & vbCrLf & "    4. Press Return to go to the selected page." & vbCrLf & " " & vbCrLf & "We apologize for this error. Access our web site directly at http:///www.vendor-support.example to contact support if you need to.")
            End If
        End If
    End Sub

End Module
