Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Online activation: one request line to Our_Remote_Host:Our_Remote_Port and one reply line,
''' both coded strings ("-:::-" before each item, read by Get_Item_From_Coded_String). The request
''' holds license, serial, name, company, email and product ID; a reply "ACCEPTED" carries the
''' unlock code as its second item, any other reply is a refusal.
''' </summary>
Partial Friend Class frmLicenseActivation

    Private Const Server_Response_Timeout As Integer = 30000
    Private oLicenseServer As TcpClient

    ''' <summary>
    ''' Returns 1 when connected. On failure it sets bolAbortConnection, so that
    ''' Wait_For_Server_Response returns at once.
    ''' </summary>
    Private Function Connect_To_License_Server() As Integer
        Try
            oLicenseServer = New TcpClient
            oLicenseServer.Connect(Our_Remote_Host, Our_Remote_Port)
            oLicenseServer.ReceiveTimeout = Server_Response_Timeout
            Connect_To_License_Server = 1
        Catch ex As Exception
            bolAbortConnection = True
            Connect_To_License_Server = 0
        End Try
    End Function

    Private Sub Send_License_Request(ByVal strLicenseNumber As String, ByVal strSerialNumber As String, ByVal strUsername As String, ByVal strCompany As String, ByVal strEmailAddress As String)
        Try
            Dim oWriter As New StreamWriter(oLicenseServer.GetStream())
            oWriter.WriteLine("-:::-" & strLicenseNumber & "-:::-" & strSerialNumber & "-:::-" & strUsername & "-:::-" & strCompany & "-:::-" & strEmailAddress & "-:::-" & Product_Identification_Number)
            oWriter.Flush()
        Catch ex As Exception
            bolAbortConnection = True
        End Try
    End Sub

    ''' <summary>
    ''' True only when the server accepts and its unlock code passes Enter_Unlock_Code.
    ''' </summary>
    Private Function Wait_For_Server_Response(ByVal strSerialNumber As String, ByVal strLicenseNumber As String) As Boolean
        Dim strResponse As String = ""

        bolReceivedString = False
        Try
            If Not bolAbortConnection Then
                strResponse = New StreamReader(oLicenseServer.GetStream()).ReadLine()
                bolReceivedString = Not strResponse Is Nothing
            End If
            oLicenseServer.Close()
        Catch ex As Exception
            bolReceivedString = False
        End Try

        If bolReceivedString AndAlso Get_Item_From_Coded_String(strResponse, 1) = "ACCEPTED" Then
            Wait_For_Server_Response = Enter_Unlock_Code(Get_Item_From_Coded_String(strResponse, 2), strSerialNumber, strLicenseNumber) = 1
        End If
    End Function

End Class
