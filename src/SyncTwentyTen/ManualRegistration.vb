Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.ServiceProcess
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Net.Mail
Imports System.ComponentModel
Imports System.Management
Imports System.Net
Imports System.Security.Principal

Module ManualRegistration
    ''' <summary>
    ''' Regroups the serial, passes the cleaned license to Set_Registration_Data under key 1, then
    ''' opens the registration form with the user's details in the query string and points the user
    ''' to the emailed directions.
    ''' </summary>
    Private Sub Manual_Registration( _
       ByVal strSerialNumber As String, ByVal strLicenseNumber As String, ByVal strUsername As String, ByVal strUsercompany As String, _
       ByVal strUserEmailLicense As String)

        Dim strURL As String

        strSerialNumber = strSerialNumber
        ' Mid takes characters 1-5, 6-9, 10-13 and 14-17, so ABCDE1234FGHI5678 becomes
        ' ABCDE-1234-FGHI-5678; Mid returns an empty string past the end, so a shorter serial
        ' leaves empty groups and characters past the 17th are dropped.
        strSerialNumber = Mid(strSerialNumber, 1, 5) & "-" & Mid(strSerialNumber, 6, 4) & "-" & Mid(strSerialNumber, 10, 4) & "-" & Mid(strSerialNumber, 14, 4)
        Set_Registration_Data(1, clean_up_license(strLicenseNumber))

        strURL = "http://www.vendor.example/manual-registration-form.htm?serialnumber=" & strSerialNumber & _
            "&product=" & Software_Heading & "&licensenumber=" & strLicenseNumber & "&fullname=" & strUsername & "&company=" & _
               strUsercompany & "&emailaddress=" & strUserEmailLicense & "&license=" & strLicenseNumber & _
            "&productid=" & Product_Identification_Number
        Display_HTML_Page(strURL, True)
        MsgBox("Please follow the directions Emailed to you to activate your product.", MsgBoxStyle.OkOnly, "Manual Registration Message")
    End Sub

    ''' <summary>
    ''' Gathers the stored serial, CPU id, Windows user, host name and a local IP address and sends
    ''' them to the same form, so activation is finished from the emailed directions.
    ''' </summary>
    Public Sub Web_Registration()

        Dim strURL As String
        Dim strInternalIPAddress As String
        Dim strMachineName As String

        strInternalIPAddress = Get_Ip_Address()
        strMachineName = Get_Hostname()
        If Melritra_Purchase_Page Is Nothing Then
            Melritra_Purchase_Page = ""
        End If
        Dim strSerialNumber As String
        strSerialNumber = Get_Registration_Data(500)

        strSerialNumber = strSerialNumber
        ' This uses the same 5-4-4-4 grouping as Manual_Registration, applied to the value read
        ' under key 500.
        strSerialNumber = Mid(strSerialNumber, 1, 5) & "-" & Mid(strSerialNumber, 6, 4) & "-" & Mid(strSerialNumber, 10, 4) & "-" & Mid(strSerialNumber, 14, 4)
        ' The serialnumber field joins serial and CPU id with a plus sign, and the CPU id is sent
        ' again as control3d.
        strURL = "http://www.vendor.example/manual-registration-form.htm?serialnumber=" & strSerialNumber & "+" & Get_Cpu_ID() & _
            "&product=" & Software_Heading & "&productversion=" & Our_Product_Version_Number & "&productusers=" & strNumUsers & _
               "&control2=" & Get_User_Name() & "&control3d=" & Get_Cpu_ID() & "&HName=" & strMachineName & "&IPA=" & strInternalIPAddress & _
            "&PurchasePage=http://vendor.example"
        Display_HTML_Page(strURL, True)
        MsgBox("Please follow the directions Emailed to you to activate your product.", MsgBoxStyle.OkOnly, "License Activation")
    End Sub

    Public Function Get_Ip_Address() As String

        Dim strIP As String
        strIP = ""
        Try
            ' With an empty host name, GetHostAddresses lists the local machine's addresses; the
            ' loop overwrites strIP each time, so the last one wins, and an empty string is
            ' returned when there are none or the lookup throws.
            Dim IPH As IPAddress() = Dns.GetHostAddresses("")

            If IPH.Count > 0 Then
                For Each Addr As IPAddress In IPH
                    strIP = Addr.ToString()
                Next
            End If
            Return strIP
        Catch ex As Exception
            Err.Clear()
            Get_Ip_Address = ""
        End Try

    End Function

    Public Function Get_Hostname() As String

        Dim strIpAddress As String
        Dim strHostInfo As String
        Dim strHostname As String = Nothing
        Try
            strHostInfo = System.Net.Dns.GetHostName()

            Return strHostInfo
        Catch ex As Exception
            Err.Clear()
            strHostInfo = "NoName"
        End Try
    End Function

    Public Function Get_User_Name() As String

        Try
            Dim usrName As System.Security.Principal.WindowsIdentity = WindowsIdentity.GetCurrent()
            Return usrName.Name
        Catch ex As Exception
            Return ""
        End Try

    End Function

End Module
