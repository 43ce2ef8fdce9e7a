' Stand-in for Windows' Service Control Manager, not Windows' own code. Each installed service is
' one registry key, as Windows keeps it: HKLM\SYSTEM\CurrentControlSet\Services\<name> with
' ImagePath (the exe), Start (2 auto, 3 demand) and ObjectName (the account, not used here). A
' started service runs under mono-service, whose lock file holds the process id of the service.
Imports Microsoft.Win32

Module ServiceRecords

    Public Const ServicesKey As String = "SYSTEM\CurrentControlSet\Services\"

    ''' <summary>The service's record, or Nothing when no service of that name is installed.</summary>
    Public Function Open_Service(ByVal Name As String) As RegistryKey
        Return Registry.LocalMachine.OpenSubKey(ServicesKey & Name)
    End Function

    ''' <summary>Service names are not case-sensitive, so neither is the lock file's name.</summary>
    Public Function Lock_File(ByVal Name As String) As String
        Return Path.Combine(Path.GetTempPath(), Name.ToLower() & ".lock")
    End Function

    ''' <summary>The process id of the running service, or 0 when it is stopped.</summary>
    Public Function Running_Process_Id(ByVal Name As String) As Integer
        Dim Pid As Integer
        If Not File.Exists(Lock_File(Name)) OrElse Not Integer.TryParse(File.ReadAllText(Lock_File(Name)).Trim(), Pid) Then Return 0
        Try
            If Process.GetProcessById(Pid).HasExited Then Return 0
        Catch ex As ArgumentException
            Return 0
        End Try
        Return Pid
    End Function

End Module
