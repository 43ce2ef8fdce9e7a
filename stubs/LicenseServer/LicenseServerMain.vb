' Stand-in for the licence server that 005 dalbeRo's frmLicenseActivation asks for online
' activation (Our_Remote_Host:Our_Remote_Port). The real server can't be had: this one reads each
' request line and always refuses it. Start: mono LicenseServer.exe [port] (default 80), on 127.0.0.1.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Namespace LicenseServer
    Public Module LicenseServerMain
        ''' <summary>The last request line received, as the library sent it.</summary>
        Public Last_Request As String

        Sub Main(ByVal args() As String)
            Dim oListener As New TcpListener(IPAddress.Loopback, If(args.Length > 0, CInt(args(0)), 80))
            oListener.Start()
            Serve(oListener)
        End Sub

        ''' <summary>Answers every connection on a started listener with a refusal, until it is stopped.</summary>
        Public Sub Serve(ByVal oListener As TcpListener)
            Do
                Dim oClient As TcpClient
                Try
                    oClient = oListener.AcceptTcpClient()
                Catch ex As Exception
                    Exit Sub
                End Try
                Try
                    Dim oStream As NetworkStream = oClient.GetStream()
                    Last_Request = New StreamReader(oStream).ReadLine()
                    Dim oWriter As New StreamWriter(oStream)
                    oWriter.WriteLine("-:::-REFUSED-:::-No licence is issued by this server.")
                    oWriter.Flush()
                Catch ex As IOException
                End Try
                oClient.Close()
            Loop
        End Sub
    End Module
End Namespace
