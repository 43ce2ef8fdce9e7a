Imports Microsoft.Win32

''' <summary>
''' Each test runs EasyStartMain.Main against a HomeDir of logging scripts and checks which sync
''' program starts and what version is stored as SyncExec.
''' </summary>
Public Class EasyStartTests
    Inherits ProgramTest

    Sub New()
        SetValue(Registry.LocalMachine, Settings, "HomeDir", Folder)
        ' SyncExec is deleted so the version is worked out afresh unless a test stores one.
        SetValue(Registry.CurrentUser, Settings, "SyncExec", Nothing)
    End Sub

    <Fact>
    Public Sub AsksForTheVersionWhenNoneIsKnown()
        ' An empty installed release leaves no version to map, so the version dialog must answer.
        SetValue(Registry.LocalMachine, "SOFTWARE\ACT\Act7Updater", "LastAppliedUpdateVersion", "")
        Program("torvolio-sync-20.2.exe")
        Answer = Function(Open) Choose_Version(Open, "20.2")

        EasyStartMain.Main()

        Assert.Contains("torvolio-sync-20.2.exe", Started("torvolio-sync-20.2.exe"))
        Assert.Equal({"ACT! Version Changed to 20.2"}, Messages)
    End Sub

    <Fact>
    Public Sub AsksAgainWhenTheKnownVersionHasNoSyncProgram()
        ' 21.1 is stored but only 21.2's program exists, so the stored version is rejected and the
        ' dialog's choice replaces it.
        SetValue(Registry.CurrentUser, Settings, "SyncExec", "21.1")
        Program("torvolio-sync-21.2.exe")
        Answer = Function(Open) Choose_Version(Open, "21.2")

        EasyStartMain.Main()

        Assert.Contains("torvolio-sync-21.2.exe", Started("torvolio-sync-21.2.exe"))
        Assert.Equal("21.2", GetValue("SyncExec"))
    End Sub

    <Fact>
    Public Sub GivesUpWhenTheChosenVersionHasNoSyncProgram()
        SetValue(Registry.CurrentUser, Settings, "SyncExec", "24")
        Answer = Function(Open) Choose_Version(Open, "24")

        EasyStartMain.Main()

        Assert.Equal({"Could not find torvolio Sync Executable " & Folder & "torvolio-sync-24.exe for your version of ACT!. Contact torvolio Sync Support."}, Messages)
        ' No started.txt means no program was run at all.
        Assert.False(File.Exists(Folder & "started.txt"))
    End Sub

    ' The installed release maps to the version the sync programs are named for; only a listed major
    ' is stored, so an unlisted one is detected again on the next start.
    <Theory>
    <InlineData("21.2.5", "21.2", "21.2")>
    <InlineData("16.7.0", "16.1", "16.1")>
    <InlineData("12.0.1", "12", "12")>
    <InlineData("22.0.1", "22", Nothing)>
    Public Sub StartsTheSyncProgramOfTheVersionTheInstalledReleaseMapsTo(Installed As String, Version As String, Stored As String)
        SetValue(Registry.LocalMachine, "SOFTWARE\ACT\Act7Updater", "LastAppliedUpdateVersion", Installed)
        ' Release 16.7.0, for example, maps to 16.1, so torvolio-sync-16.1.exe is the one that
        ' must start.
        Program("torvolio-sync-" & Version & ".exe")

        EasyStartMain.Main()

        Assert.Contains("torvolio-sync-" & Version & ".exe", Started("torvolio-sync-" & Version & ".exe"))
        Assert.Equal(Stored, GetValue("SyncExec"))
        Assert.Empty(Messages)
    End Sub

    Private Shared Function Choose_Version(Open As Windows.Forms.Form, Version As String) As Boolean
        ' Any other window returns False so the base class still notes and closes it; returning
        ' True leaves the dialog to this handler.
        Dim Dialog = TryCast(Open, frmSelectACTVersion)
        If Dialog Is Nothing Then Return False
        Dialog.ComboACTVersionNumber.Text = Version
        Dialog.Button2.PerformClick()
        Return True
    End Function
End Class
