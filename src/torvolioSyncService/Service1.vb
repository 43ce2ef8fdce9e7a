' Runs as a Windows service that, on start, reads its working and home folders and the debug flag
' through Get_Application_Registry_Data, points Log_Filename into the working folder and hands
' control to Start_Sync_Timer in SyncProcessor, which does all scheduling from then on. If the
' working folder is unset or does not exist, startup only appends a note to a fallback file under
' C:\Temp and returns, so no timer is started. On stop it calls Stop_All_Sync, writes 0 to the
' running flag and logs a banner.
Imports System.ServiceProcess
Imports System.IO


Public Class Service1

    Public Sub New()
        InitializeComponent()

        ' CanStop lets the Service Control Manager send a stop so that OnStop runs; AutoLog has
        ' ServiceBase write start and stop entries to the Application event log.
        CanStop = True
        AutoLog = True
    End Sub

    Protected Overrides Sub OnStart(ByVal args() As String)
        ' Add code here to start your service. This method should set things
        ' in motion so your service can do its work.

        On Error GoTo PROC_ERR

        Dim fs As FileStream
        Dim sw As StreamWriter
        Dim sProduct_Version As String

        sProduct_Version = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion

        ' An empty value leaves bolTimerDebug as it was; any other value is converted to Boolean.
        If Len(Get_Application_Registry_Data(SystemRegistryTypes.TimeStatusDebugEnabledFlagID)) > 0 Then
            bolTimerDebug = Get_Application_Registry_Data(SystemRegistryTypes.TimeStatusDebugEnabledFlagID)
        End If

        Working_Directory = Get_Application_Registry_Data(SystemRegistryTypes.WorkingDirectoryPathID)
        Home_Directory = Get_Application_Registry_Data(SystemRegistryTypes.HomeDirectoryPathID)

        If Len(Working_Directory) = 0 Then

            If Directory.Exists("C:\Temp") Then
            Else
                Directory.CreateDirectory("C:\Temp")
            End If

            ' OpenOrCreate keeps the existing content and the Seek to the end appends, so repeated
            ' failed starts add lines instead of overwriting earlier ones.
            fs = New FileStream("c:\Temp\123SyncWindowsService.txt", FileMode.OpenOrCreate, FileAccess.Write)
            sw = New StreamWriter(fs)
            sw.BaseStream.Seek(0, SeekOrigin.End)
            sw.WriteLine("123Sync WindowsService: Error: No Working Folder Found. Please user correct service login username. " & vbLf)
            sw.Close()

            Exit Sub

        End If

        If Directory.Exists(Working_Directory) = False Then

            If Directory.Exists("C:\Temp") Then
            Else
                Directory.CreateDirectory("C:\Temp")
            End If

            fs = New FileStream("c:\Temp\123SyncWindowsService.txt", FileMode.OpenOrCreate, FileAccess.Write)
            sw = New StreamWriter(fs)
            sw.BaseStream.Seek(0, SeekOrigin.End)
            sw.WriteLine("123Sync WindowsService: Error: No Working Folder Found. Please user correct service login username. " & vbLf)
            sw.Close()

            Exit Sub
        End If

        Stop_All_Sync()

        ' Working_Directory needs a trailing separator: a value of C:\Work\ gives
        ' C:\Work\pcrmlog.txt. This must be set before the banner and before Start_Sync_Timer,
        ' because both log through Log_Filename.
        Log_Filename = Working_Directory & "pcrmlog.txt"

        PCRM_Status_Handling_Module("||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||")
        PCRM_Status_Handling_Module("||| Windows Service Started V: " & sProduct_Version & " |||")
        PCRM_Status_Handling_Module("||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||")

        Start_Sync_Timer()

PROC_EXIT:
        Exit Sub

' Any runtime error in OnStart lands here and is written to the fallback file; sProduct_Version is
' empty if the error came before it was read.
PROC_ERR:
        If Directory.Exists("C:\Temp") Then
        Else
            Directory.CreateDirectory("C:\Temp")
        End If

        fs = New FileStream("c:\Temp\123SyncWindowsService.txt", FileMode.OpenOrCreate, FileAccess.Write)
        sw = New StreamWriter(fs)
        sw.BaseStream.Seek(0, SeekOrigin.End)
        sw.WriteLine(" 12SyncWindowsService: Error on Startup: " & sProduct_Version & " At: " & Now & vbLf & "Error: " & Err.Description)
        sw.Close()
        Resume PROC_EXIT

    End Sub

    Protected Overrides Sub OnStop()
        ' Add code here to perform any tear-down necessary to stop your service.

        On Error GoTo PROC_ERR
        Stop_All_Sync()
        Set_Registry_Data(SystemRegistryTypes.SyncServiceIsRunningFlagID, 0)

        PCRM_Status_Handling_Module("||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||")
        PCRM_Status_Handling_Module("||| Windows Service Stopped |||")
        PCRM_Status_Handling_Module("||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||")

PROC_EXIT:
        Exit Sub

' Errors during stop are dropped without any log entry.
PROC_ERR:
        Resume PROC_EXIT

    End Sub

End Class
