' Stand-in for Windows' sc.exe, not Windows' own code: sc create|delete|start|stop|query <name>, and
' sc query alone for all installed services (what the services.msc script shows). Create takes
' the options binPath= <exe> start= auto|demand obj= <account>. A service is started as
' mono-service does it, mono-service.exe -d:<its folder> -l:<lock file> <exe>, and stopped by the
' TERM signal, on which mono-service calls the service's OnStop.
Imports Microsoft.Win32

Module ScCommand

    Function Main(ByVal args() As String) As Integer

        If args.Length = 1 AndAlso args(0).ToLower() = "query" Then
            Using Services As RegistryKey = Registry.LocalMachine.CreateSubKey(ServicesKey)
                For Each Installed As String In Services.GetSubKeyNames()
                    Show_State(Installed)
                Next
            End Using
            Return 0
        ElseIf args.Length < 2 Then
            Console.WriteLine("Usage: sc create|delete|start|stop|query <service name> [binPath= <exe>] [start= auto|demand] [obj= <account>]")
            Return 1
        End If

        Dim Name As String = args(1)
        Dim Service As RegistryKey = Open_Service(Name)
        ' The main window runs "sc start" right behind "sc create" without waiting. Windows' sc has
        ' written the record by then, this slower stand-in maybe not, so a record not yet written
        ' in full is waited for a moment.
        Dim Until As Date = Now.AddSeconds(3)
        Do While args(0).ToLower() <> "create" And (Service Is Nothing OrElse Service.GetValue("ImagePath") Is Nothing) And Now < Until
            If Service IsNot Nothing Then Service.Close()
            Threading.Thread.Sleep(200)
            Service = Open_Service(Name)
        Loop
        If Service Is Nothing And args(0).ToLower() <> "create" Then Return Failed("OpenService", 1060, "The specified service does not exist as an installed service.")

        Select Case args(0).ToLower()
            Case "create"
                If Service IsNot Nothing Then Return Failed("CreateService", 1073, "The specified service already exists.")
                Service = Registry.LocalMachine.CreateSubKey(ServicesKey & Name)
                Service.SetValue("Start", 3)
                For i As Integer = 2 To args.Length - 2
                    Select Case args(i).ToLower()
                        Case "binpath=" : Service.SetValue("ImagePath", args(i + 1))
                        Case "start=" : Service.SetValue("Start", If(args(i + 1).ToLower() = "auto", 2, 3))
                        Case "obj=" : Service.SetValue("ObjectName", args(i + 1))
                    End Select
                Next
                Service.Close()
                Console.WriteLine("[SC] CreateService SUCCESS")
            Case "delete"
                Registry.LocalMachine.DeleteSubKeyTree(ServicesKey & Name)
                Console.WriteLine("[SC] DeleteService SUCCESS")
            Case "start"
                If Running_Process_Id(Name) > 0 Then Return Failed("StartService", 1056, "An instance of the service is already running.")
                Dim ImagePath As String = Service.GetValue("ImagePath", "")
                ' The parts find a running service by its exe's name, and Mono names a process after
                ' the binary that runs it, so the service runs under a copy of the runtime with that name.
                ' Mono starts a program with the runtime that runs its caller, so what the service
                ' starts (the sync engine, the clean-up) runs under that copy too.
                Dim NamedRuntime As String = Path.Combine(Path.GetTempPath(), Name.ToLower(), Path.GetFileNameWithoutExtension(ImagePath))
                If Not File.Exists(NamedRuntime) Then
                    Directory.CreateDirectory(Path.GetDirectoryName(NamedRuntime))
                    File.Copy("/proc/self/exe", NamedRuntime)
                End If
                Dim Host As New ProcessStartInfo(NamedRuntime, """" & Path.Combine(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory(), "mono-service.exe") & """ -d:""" & Path.GetDirectoryName(ImagePath) & """ -l:""" & Lock_File(Name) & """ """ & ImagePath & """")
                ' As the mono-service script does, the service runs on in the background, its
                ' input and output apart from this command's.
                Host.UseShellExecute = False
                Host.RedirectStandardInput = True
                Host.RedirectStandardOutput = True
                Host.RedirectStandardError = True
                Process.Start(Host)
                Wait_For_State(Name, True)
                Show_State(Name)
            Case "stop"
                Dim Pid As Integer = Running_Process_Id(Name)
                If Pid = 0 Then Return Failed("ControlService", 1062, "The service has not been started.")
                Process.Start("kill", "-TERM " & Pid).WaitForExit()
                Wait_For_State(Name, False)
                Show_State(Name)
            Case "query"
                Show_State(Name)
            Case Else
                Console.WriteLine("Unknown command: " & args(0))
                Return 1
        End Select
        Return 0

    End Function

    Private Function Failed(ByVal Operation As String, ByVal Code As Integer, ByVal Message As String) As Integer
        Console.WriteLine("[SC] " & Operation & " FAILED " & Code & ":" & vbLf & vbLf & Message)
        Return Code
    End Function

    ''' <summary>Waits up to 30 seconds for the service to reach the state, so the state shown is the settled one.</summary>
    Private Sub Wait_For_State(ByVal Name As String, ByVal bolRunning As Boolean)
        Dim Until As Date = Now.AddSeconds(30)
        Do While (Running_Process_Id(Name) > 0) <> bolRunning And Now < Until
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    Private Sub Show_State(ByVal Name As String)
        Console.WriteLine("SERVICE_NAME: " & Name)
        Console.WriteLine("        STATE              : " & If(Running_Process_Id(Name) > 0, "4  RUNNING", "1  STOPPED"))
    End Sub

End Module
