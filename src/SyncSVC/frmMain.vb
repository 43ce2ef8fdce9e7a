''' <summary>
''' Main window buttons start or stop a synchronization run. Both sync buttons first call
''' Is_Outlook_Running, then RunSyncEnabledFromMain, which clears the stop flags, loads all
''' parameters, stops early if setup failed or a stop flag was raised, and otherwise runs
''' Run_Synchronization and logs a completion banner. The stop buttons raise the same two stop flags
''' that a new run clears at its start.
''' </summary>
Public Class frmMain

    Private Sub SyncNow_Click(sender As Object, e As EventArgs) Handles SyncNow.Click
        Call Is_Outlook_Running()
        ' The flag is checked again after the run, so the message box shows only if it is still
        ' True, and it is reset so later runs stay silent.
        bolInteractive = True
        Me.RunSyncEnabledFromMain()

        If bolInteractive = True Then
            MsgBox("Sync Done.")
        End If
        bolInteractive = False

    End Sub

    Private Sub frmMain_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

    End Sub
    Public Function RunSyncEnabledFromMain() As Boolean
        Dim bolRes As Boolean

        ' Clearing both flags first keeps a Stop pressed during an earlier run from cancelling
        ' this one.
        Call Set_Stop_Processing_Users(False)
        Call Set_Stop_Processing_This_User(False)

        ' ***************************************************************
        ' Set up all system parameters
        ' ***************************************************************
        Call Setup_All_Parameters()

        ' As in RunSyncEnabled, a failed setup or an expired licence (the stop flag) ends here.
        If Stop_Processing_Users() Or bolFailedInitialSetup Then Return False


        ' ********************************************************
        ' MAIN PROCESSING PROGRAM. Run the synchronization
        ' ********************************************************
        Call Run_Synchronization()

        ' True is returned whenever Run_Synchronization was reached, whatever its own outcome.
        bolRes = True

        Call PCRM_Status_Handling_Module("-----------------------------------------------------------------------")
        Call PCRM_Status_Handling_Module("--- SYNCHRONIZATION COMPLETED ---")
        Call PCRM_Status_Handling_Module("-----------------------------------------------------------------------")

        RunSyncEnabledFromMain = bolRes

    End Function

    Private Sub StopSync_Click(sender As Object, e As EventArgs) Handles StopSync.Click
        Call Set_Stop_Processing_This_User(True)
        Call Set_Stop_Processing_Users(True)
    End Sub

    Private Sub StopSyncAndExit_Click(sender As Object, e As EventArgs) Handles StopSyncAndExit.Click
        Call End_Sync()
    End Sub
    Private Sub End_Sync()
        Call Set_Stop_Processing_This_User(True)
        Call Set_Stop_Processing_Users(True)

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call Is_Outlook_Running()
        ' Registry item 115 is True only for the length of this run. This button does not set
        ' bolInteractive, so the message shows only if it is already True.
        Call Set_Registry_Data(115, True)
        Me.RunSyncEnabledFromMain()
        Call Set_Registry_Data(115, False)
        If bolInteractive = True Then
            MsgBox("Sync Done.")
        End If

    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
