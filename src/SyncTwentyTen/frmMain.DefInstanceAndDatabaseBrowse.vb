' Partial form code that keeps a lazily created shared default instance of the main form, lets the
' user pick a .pad database file and log into it, and saves settings when the form closes. The
' browse handler takes the path from a file dialog or a typed entry, then logs in and runs the
' follow-up dialog and field refresh. It ends by closing the form whether the login succeeded or
' not. On closing, settings are written only when their change flags are set, and the shared
' recordsets are closed afterwards.
#Region "Imports"

Imports System
Imports System.Drawing
Imports System.Windows.Forms
'-------------------------------------
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
'---------------------------------------
Imports ADODB
'----------------------------------------
Imports Act.Framework
#End Region
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Backing field for DefInstance; it is replaced whenever it is Nothing or its form has been
    ''' disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmMain
    Private Shared m_InitializingDefInstance As Boolean

''' <summary>
''' The closing handler saves database settings only when this flag is True.
''' </summary>
Public bolDatabaseSettingsChanged As Boolean

    Public Shared Property DefInstance() As frmMain
        Get
            ' A closed form is disposed, so the next access builds a fresh form instead of
            ' returning the dead one; the initializing flag is True only while the constructor
            ' runs.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property


Private Sub BrowseForDatabase_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BrowseForDatabase.Click

    ' Returns without any dialog when the settings check reports False.
    If Check_If_User_Can_Modify_Settings = False Then Exit Sub

    On Error GoTo ErrorHandler

    Dim cFileName As String

    Dim dlgOpenPadFile As System.Windows.Forms.OpenFileDialog
    dlgOpenPadFile = New System.Windows.Forms.OpenFileDialog

    Dim bolLoginResult As Boolean

    ' From here on, errors no longer jump to ErrorHandler; each risky step is followed by an
    ' Err.Number check that shows a message and clears the error.
    On Error Resume Next

    dlgOpenPadFile.AutoUpgradeEnabled = True

    dlgOpenPadFile.ShowDialog()

    If Err.Number <> 0 Then

        MsgBox("Error on OpenFileDialog caused by memory corruption. Restart torvolio Sync")

        Err.Clear()

        Exit Sub

    End If

    ' An empty FileName means the dialog was cancelled, so the user is offered a typed path, which
    ' is accepted only if File.Exists finds it.
    If Len(dlgOpenPadFile.FileName) = 0 Then


        Dim iResponse As MsgBoxResult = MsgBox("Do you want to enter the path manually?", MsgBoxStyle.YesNo, "torvolio Sync")

        If iResponse = MsgBoxResult.Yes Then
            Dim cResponse As String = InputBox("Enther the full path to the .pad file: ", "Enter path to .pad file", "")

            If System.IO.File.Exists(cResponse) = True Then

                cFileName = cResponse

            Else

                MsgBox("File with path: " & cResponse & " does not exist or is not accessible.", MsgBoxStyle.OkOnly, "torvolio Sync")

                Exit Sub

            End If

        Else

            Exit Sub

        End If
    Else
        ' LCase makes the extension test case-insensitive, so "Data.PAD" passes as ".pad".
        If LCase(System.IO.Path.GetExtension(dlgOpenPadFile.FileName.ToString)) <> ".pad" Then
            MsgBox("The file must be a .pad file.")
            Exit Sub
        Else
            cFileName = dlgOpenPadFile.FileName.ToString
        End If
    End If

    If (DB_Level.iDB_Login_And_Database = True) Then PCRM_Status_Handling_Module("DBG1002: Got the Pad File. Filename= " & cFileName, True, 0)
    If (DB_Level.iDB_Login_And_Database = True) Then PCRM_Status_Handling_Module("DBG1002-a: Got the Pad File. Filename= " & cFileName, True, 0)

    bolLoginResult = Open_New_ACT_Database_Login_And_Set_All_Fields(cFileName, True)

    If Err.Number <> 0 Then
        MsgBox("Error during database login: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
        Err.Clear()
        bolLoginResult = False
    End If

    If (DB_Level.iDB_Login_And_Database = True) Then PCRM_Status_Handling_Module("DBG1002-c: After the Login ", True, 0)

    ' Success runs the modal dialog and the field refresh before closing; failure logs out first;
    ' both paths then ask for a restart and close the form.
    If bolLoginResult = True Then

        Dim new_Form As New frmCountryCode
        frmCountryCode.ShowDialog()

        Call Refresh_Opportunity_Fields_and_Lists(Nothing, Nothing)

        If Err.Number <> 0 Then
            MsgBox("Error while refreshing the opportunity fields: " & Err.Description, MsgBoxStyle.OkOnly, "torvolio Sync")
            Err.Clear()
        End If

        MsgBox("torvolio Sync must now exit. Please restart torvolio Sync from the Start menu in Windows.")
        Me.Close()

    Else

        Logout_From_ACTFM()

        MsgBox("torvolio Sync must now exit. Please restart torvolio Sync from the Start menu in Windows.")

        Me.Close()

    End If

    ' Me.Close returns immediately, so this status line still runs after the form has been asked
    ' to close.
    If (DB_Level.iDB_Login_And_Database = True) Then PCRM_Status_Handling_Module("DBG1003: Got the Pad File. Filename= " & dlgOpenPadFile.FileName(), True, 0)

CleanUp:
    dlgOpenPadFile = Nothing

    Exit Sub

ErrorHandler:
    ' Resume clears the error state and continues at CleanUp, which releases the dialog reference.
    Resume CleanUp

End Sub

Private Sub Cancel_Click()
        Me.Close()
        End
End Sub
Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


    ' The evaluation dialog is modal, so settings are saved only after the user dismisses it.
    If bolTemporary_License = True Then

        Dim Eval As New frmEvalConformity()
        Eval.ShowDialog()

    End If

    Try

        ' Any one of the three user flags triggers a single save pass.
        If bolUserSettingsChanged = True Or bolUserSettingSyncChanged = True Or bolUserSettingBodyTextChanged Then
            Call Update_All_User_Settings("frm_Closed")
        End If

        If bolDatabaseSettingsChanged = True Then
            Call Update_ALL_Database_Settings()
        End If

    Catch ex As Exception

        MsgBox("Settings could not be saved: " & ex.Message, MsgBoxStyle.OkOnly, "torvolio Sync")
        Err.Clear()

    Finally

        Call Close_Records(rstActivitiesSyncDB)
        Call Close_Records(rstContactSyncDB)
        Call Close_Records(rstDatabaseSettings)
        Call Close_Records(rstUsers)

    End Try


End Sub

    Private Sub frmMain_KeyDown(Sender As Object, e As KeyEventArgs) Handles Me.KeyDown
    End Sub


End Class
