' Settings window for a background sync service. It loads and saves scheduling options through
' numbered slots, reading with Get_Application_Registry_Data and writing with Set_Registry_Data.
' Slot 2 holds the frequency index, 3 and 4 the two checkboxes, 5 and 7 the daily hour and
' minutes, 6 the next run time, 11 the log folder, 0 the install folder and 116 a suffix for the
' service name. Schedule_Next_Action reads its inputs back from those slots instead of from the
' controls, so settings must be written before it runs. The form also opens log viewers, deletes
' logs, and registers or removes a Windows service by running sc.
Imports System.IO
Public Class frmMain

    ''' <summary>
    ''' Public so other forms can read or set it; this form only clears it before opening the
    ''' version dialog.
    ''' </summary>
    Public ACT_Version As String

    ''' <summary>
    ''' End terminates the whole application at once, without raising the forms' normal closing
    ''' events.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        End

    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any failed read or conversion jumps to ErrSub, which skips the remaining loads, so later
        ' controls keep their designer values.
        On Error GoTo ErrSub

        ' Setting SelectedIndex raises ComboBox1_SelectedIndexChanged, so the time-of-day controls
        ' are shown or hidden before their values are filled in. An index outside the list raises
        ' and lands in ErrSub.
        ComboBox1.SelectedIndex = Get_Application_Registry_Data(2)

        ' An empty slot means the option was never saved, so it maps to unchecked instead of
        ' converting an empty string to Boolean, which would raise.
        If Len(Get_Application_Registry_Data(3)) = 0 Then
            chkExcludeWeekends.Checked = False
        Else
            chkExcludeWeekends.Checked = Get_Application_Registry_Data(3)
        End If

        If Len(Get_Application_Registry_Data(4)) = 0 Then
            chkNightSettings.Checked = False
        Else
            chkNightSettings.Checked = Get_Application_Registry_Data(4)
        End If

        'midnight sync
        ComboTimeOfDataHours.Text = Get_Application_Registry_Data(5)
        ComboTimeOfDayMinutes.Text = Get_Application_Registry_Data(7)

        txtNextSynchronization.Text = Get_Application_Registry_Data(6)

ExitSub:

        Exit Sub

ErrSub:

        MsgBox("Failed to retrieve settings.")
        Resume ExitSub

    End Sub

    ''' <summary>
    ''' Visibility is keyed on the item text, while Schedule_Next_Action keys on the index (7 for
    ''' the daily case). Renaming that list item would keep the time controls hidden even though
    ''' daily scheduling still works.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If ComboBox1.Text = "Once a Day" Then
            lblTimeOfDay.Visible = True
            lblTimeDateheading.Visible = True
            ComboTimeOfDataHours.Visible = True
            ComboTimeOfDayMinutes.Visible = True
        Else
            lblTimeOfDay.Visible = False
            lblTimeDateheading.Visible = False
            ComboTimeOfDataHours.Visible = False
            ComboTimeOfDayMinutes.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Settings are written first because Schedule_Next_Action reads slots 2, 5 and 7 back. Calling
    ''' it earlier would schedule from the old values.
    ''' </summary>
    Private Sub btnSaveSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveSettings.Click

        'combobx over time
        Set_Registry_Data(2, ComboBox1.SelectedIndex)

        'exclude weekends
        Set_Registry_Data(3, chkExcludeWeekends.Checked)

        'night settings (6pm - 8am)
        Set_Registry_Data(4, chkNightSettings.Checked)

        'midnight sync hour
        Set_Registry_Data(5, ComboTimeOfDataHours.Text)

        'midnight sync minutes
        Set_Registry_Data(7, ComboTimeOfDayMinutes.Text)

        'set the next synch date/time
        Schedule_Next_Action(Now, True)

        ' When the frequency is 0 or unknown, slot 6 is not rewritten, so the previous next-run
        ' time is shown again.
        txtNextSynchronization.Text = Get_Application_Registry_Data(6)

    End Sub

    ''' <summary>
    ''' Computes the next run from dDateToUse and stores it in slot 6. For index 1 to 6 it adds a
    ''' fixed interval, e.g. index 2 with dDateToUse 10:52 gives 11:07. Index 7 picks the saved
    ''' daily time.
    ''' </summary>
    Public Sub Schedule_Next_Action(dDateToUse As DateTime, bolFirstTime As Boolean)

        'starts the synchronization process based on time interval in settings.

        On Error GoTo ErrSub

        Dim intFrequencyOption As Integer
        Dim intHour As Integer
        Dim intMinutes As Integer

        Dim dDateToRunNext As Date

        intFrequencyOption = Get_Application_Registry_Data(2)

        Select Case intFrequencyOption

            Case 0 'none do nothing
                GoTo ExitSub

            Case 1 'every 5 minutes

                dDateToRunNext = DateAdd(DateInterval.Minute, 5, dDateToUse)

            Case 2 'every 15 minutes

                dDateToRunNext = DateAdd(DateInterval.Minute, 15, dDateToUse)

            Case 3 'every 30 minutes

                dDateToRunNext = DateAdd(DateInterval.Minute, 30, dDateToUse)

            Case 4 'every Hour

                dDateToRunNext = DateAdd(DateInterval.Hour, 1, dDateToUse)

            Case 5 'every 2 hours

                dDateToRunNext = DateAdd(DateInterval.Hour, 2, dDateToUse)

            Case 6 'every 4 hours

                dDateToRunNext = DateAdd(DateInterval.Hour, 4, dDateToUse)

            Case 7 'Once a day

                ' Mod 24 folds a saved hour such as 24 back to 0, i.e. midnight.
                intHour = Get_Application_Registry_Data(5) Mod 24
                intMinutes = Get_Application_Registry_Data(7)

                ' The date part comes from Now, not dDateToUse, and the string is parsed back to a
                ' Date with the current culture. For hour 9 and minutes 5 the time part is
                ' "09:05".
                dDateToRunNext = CStr(Now.Date) & " " & CDate((Format(intHour, "00") & ":" & Format(intMinutes, "00")))

                ' Rolls to the next day when the daily time has already passed relative to
                ' dDateToUse. With a target of 09:05, a start of 09:30 has the same hour but 30 >
                ' 5, so the result is tomorrow 09:05. A start of exactly 09:05 stays today.
                If DatePart(DateInterval.Hour, dDateToUse) > intHour Then
                    dDateToRunNext = DateAdd(DateInterval.Day, 1, dDateToRunNext)
                ElseIf DatePart(DateInterval.Hour, dDateToUse) = intHour Then

                    'if hour is the same then check the minutes
                    If DatePart(DateInterval.Minute, dDateToUse) > intMinutes Then
                        dDateToRunNext = DateAdd(DateInterval.Day, 1, dDateToRunNext)
                    End If

                End If

            Case Else 'no interval selected, treated like none
                GoTo ExitSub

        End Select

        ' Only reached for indexes 1 to 7, because 0 and unknown values jump straight to ExitSub.
        Set_Registry_Data(6, dDateToRunNext)

ExitSub:

        Exit Sub

ErrSub:

        ' A failure such as non-numeric hour text shows the error and leaves slot 6 unchanged.
        MsgBox("Error on Schedule Next Action in ACT-Outlook Background Processing. Error: " & Err.Description)

        Resume ExitSub

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Dim dDateNext As Date 'This controls when the next processing takes place

        ' Stores the current moment as the next run time directly, without consulting the
        ' frequency setting.
        dDateNext = Now

        Set_Registry_Data(6, dDateNext)

        txtNextSynchronization.Text = dDateNext

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        'open services log folder
        Dim FileSpec As String
        ' The file name is appended with no separator check, so slot 11 must already end in a
        ' backslash here, unlike the check in Button6_Click.
        FileSpec = CStr(Get_Application_Registry_Data(11)) & "pcrmlog.txt"

        Dim frmViewSyncLogF As New frmViewSyncLog

        frmViewSyncLogF.txtLogPath.Text = FileSpec
        frmViewSyncLogF.Show()
        ' Enable_Timer is called only after Show, once the path text box has been filled.
        frmViewSyncLogF.Enable_Timer()


    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Re-reads slot 6, so the display picks up a next-run time written after the form loaded.
        txtNextSynchronization.Text = Get_Application_Registry_Data(6)

    End Sub

    Private Sub Register123SyncServiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Register123SyncServiceToolStripMenuItem.Click

        'register the sync background service

        'sc create torvolio.Sync.SVC binPath= "c:\program files\torvolio.sync\torvolio.sync.service.exe"

        Dim path As String = Get_Application_Registry_Data(0)

        ' An empty install path means the main application was never configured, so there is no
        ' executable to register.
        If Len(path) = 0 Then

            MsgBox("You must setup torvolio Sync first before you setup the sync service.")
            Exit Sub

        End If


        Dim ServiceCreate As String

        Dim intReply As MsgBoxResult = MsgBox("FOR YOUR INFORMATION: " & vbCrLf & _
            "The Sync Service only works if you are DIRECTLY connected to Exchange via the Mapi interface. " & vbCrLf & _
            "If you are using Outlook as the transport, you need to use the system tray background processor.", vbYesNoCancel)

        ' Only Yes continues; No and Cancel both abort before anything is installed.
        If intReply = vbNo Or intReply = vbCancel Then
            Exit Sub
        End If

        If My.Computer.FileSystem.FileExists(path & "torvolio.Sync.Service.exe") Then

            ' The quotes keep a path with spaces as one binPath value, and "binPath= " with the
            ' trailing space is the form sc expects. The slot 116 suffix makes the service name
            ' depend on the stored version.
            ServiceCreate = "create torvolio.Sync.SVC." & Get_Application_Registry_Data(116) & " binPath= " & Chr(34) & path & "torvolio.Sync.Service.exe" & Chr(34)
            ' sc's exit code tells whether the service was created.
            Dim scProcess As Process = Process.Start("sc", ServiceCreate)
            ' WaitForExit blocks the UI thread until sc finishes, so that its exit code can be
            ' read.
            scProcess.WaitForExit()
            If scProcess.ExitCode <> 0 Then
                MsgBox("Error on installing torvolio Sync Service. sc exit code: " & scProcess.ExitCode)
                Exit Sub
            End If

        Else

            MsgBox("Could not find torvolio Sync Service at " & path & "torvolio.Sync.Service.exe")
            Exit Sub

        End If

        MsgBox("You must now set the username and password for the Windows Service: torvolio.Sync.SVC." & Get_Application_Registry_Data(116) & "." & vbCrLf _
               & "User the current torvolio Sync login username and password.")

        ' Opens the Services console so the user can set the logon account the previous message
        ' asks for.
        Process.Start("services.msc", "")

    End Sub

    Private Sub Unregister123SyncServiceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Unregister123SyncServiceToolStripMenuItem.Click

        ' Must build the same name used at registration. If slot 116 changed since then, sc
        ' targets a different service name.
        Dim ServiceDelete = "delete torvolio.Sync.SVC." & Get_Application_Registry_Data(116)

        Try

            ' The catch covers only a failure to launch sc. sc's exit code decides which message
            ' shows.
            Dim scProcess As Process = Process.Start("sc", ServiceDelete)
            scProcess.WaitForExit()

            If scProcess.ExitCode = 0 Then
                MsgBox("torvolio Sync Service Uninstalled.")
            Else
                MsgBox("Error on uninstalling torvolio Sync Service. sc exit code: " & scProcess.ExitCode)
            End If

        Catch ex As Exception

            MsgBox("Error on uninstalling torvolio Sync Service. Err: " & Err.Description)
            Err.Clear()

        End Try

    End Sub

    Private Sub SyncServiceManualToolStripMenuItem_Click(sender As Object, e As EventArgs)


        Dim path As String = Get_Application_Registry_Data(0)

        Dim ManualName As String

        ' The manual is expected in the install folder, so slot 0 needs a trailing backslash.
        ManualName = path & "torvolio-sync-service-2013.chm"

        Try

            ' Process.Start opens the file through its shell association; a missing file or a
            ' missing handler throws into the catch.
            Process.Start(ManualName)

        Catch ex As Exception

            MsgBox("Error Opening Manual " & ManualName & ". Open file using Windows Explorer. Err: " & Err.Description)
            Err.Clear()

        End Try

    End Sub

    Private Sub About123SyncServiceManagementInterfaceToolStripMenuItem_Click(sender As Object, e As EventArgs)

        Dim strVersionNumber As String
        ' Reads the file version of the running executable, not the assembly version attribute.
        strVersionNumber = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion

        MsgBox("torvolio Sync Service Management, V:" & strVersionNumber)

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        Dim FileSpec As String
        FileSpec = Get_Application_Registry_Data(11) & "pcrmlog.txt"

        ' The existence check gives a separate message for a missing file; a delete failure after
        ' the check, such as a locked file, still reaches the catch.
        If My.Computer.FileSystem.FileExists(FileSpec) Then

            Try

                File.Delete(FileSpec)

                MsgBox("Succeeded to delete logfile.")

            Catch ex As Exception

                MsgBox("Failed to delete log file " & FileSpec & " Error: " & Err.Description)

            End Try

        Else

            MsgBox("There is no log file " & FileSpec & " to Clear.")

        End If

    End Sub

    Private Sub ExtendedLoggingSettingsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExtendedLoggingSettingsToolStripMenuItem.Click

        'Advanced settings form
        Dim frmAdvancedSettingsF As New frmAdvancedSettings

        frmAdvancedSettingsF.Show()

    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click

        ACT_Version = ""
        Dim frmACTVersionF As New frmACTVersion

        Dim strVersion As String = Get_Application_Registry_Data(116)


        frmACTVersionF.TxtMessage.Text = "Please enter the ACT! Version you are running."
        frmACTVersionF.ComboACTVersionNumber.Text = strVersion
        frmACTVersionF.ShowDialog()


    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        'open processing log folder
        Dim FileSpec As String
        Dim path As String = Get_Application_Registry_Data(11)

        ' Adds a backslash only when one is missing, so both "C:\logs" and "C:\logs\" lead to
        ' "C:\logs\pcrmlog\". Month and day are not zero-padded, e.g. March 7 gives
        ' "-3-7-log.txt".
        If Microsoft.VisualBasic.Right(path, 1) <> "\" Then

            FileSpec = path & "\pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

        Else

            FileSpec = path & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

        End If

        Dim frmViewSyncLogF As New frmViewSyncLog

        frmViewSyncLogF.txtLogPath.Text = FileSpec
        frmViewSyncLogF.Show()
        frmViewSyncLogF.Enable_Timer()


    End Sub


    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        ' Clears today's processing log file 
        Dim FileSpec As String
        ' Builds the same daily file name as Button6_Click; the two must stay in step or clearing
        ' would target a different file than viewing.
        Dim path As String = Get_Application_Registry_Data(11)

        If Microsoft.VisualBasic.Right(path, 1) <> "\" Then

            FileSpec = path & "\pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

        Else

            FileSpec = path & "pcrmlog\" & Today.Year & "-" & Today.Month & "-" & Today.Day & "-log.txt"

        End If

        If My.Computer.FileSystem.FileExists(FileSpec) Then

            Try

                My.Computer.FileSystem.DeleteFile(FileSpec)

                MsgBox("Processing Log Cleared.")

            Catch ex As Exception

                MsgBox("Failed to clear processing log " & FileSpec & " Error: " & ex.Message)

            End Try

        Else

            MsgBox("There is no log file to clear. Log name: " & FileSpec)

        End If

    End Sub

    Private Sub StopSyncToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StopSyncToolStripMenuItem.Click

        ' Slots 200 and 201 are only set to True here; nothing in this form resets them.
        Set_Registry_Data(200, True)

        Set_Registry_Data(201, True)

    End Sub
End Class
