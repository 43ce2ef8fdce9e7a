Option Strict Off
Option Explicit On

Imports Sync_SVC.GlobalVariables

Module actLOGIN
    Public bOK As Boolean 'represents if any external db has been opened 
    Public nCurrentTable As Short 'represents the Contact, Group or User table
    Public dbName As String
    Public bAlreadyLoggedIn As Boolean 'use this to protect whether or not user has already logged into ACT!

    'This is the timer variable for Act.
    Dim WithEvents Act_Timer As New System.Windows.Forms.Timer

    Public Function ACT_Login_With_Username_And_Password(ByVal strACT_User_Display_Name As String, ByVal strACT_Username As String, ByVal strACT_Password As String, ByVal strACT_Database_Name As String, ByVal bolPromptForPassword As Boolean) As Login_Record

        Dim strTitle As String
        Dim Empty_ACT_Login_Record As Login_Record = Nothing
        'Make sure the ACT! Datbase variable is set to nothing for reinitialization
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30010: ACT_Login_With_Username_And_Password")
        Close_And_Clear_ACT_Database_Object()
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30011: ACT_Login_With_Username_And_Password")
        'Set Login_Success to false. Failure to do so, may reset status variable without regard to
        'correct password attempts being made.
        Empty_ACT_Login_Record.bolLoginSuccess = False
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30012: ACT_Login_With_Username_And_Password")
        ACT_Login_With_Username_And_Password = Empty_ACT_Login_Record
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30013: ACT_Login_With_Username_And_Password")
        Try
            ACTFM = New Act.Framework.ActFramework
        Catch ex As Exception
            PCRM_Status_Handling_Module("The incorrect ACT! version and build number is selected in torvolio Sync. You must do the following: " & vbCrLf &
                "      1. Go to Tools->Advanced->Tools->Change The ACT! Version" & vbCrLf &
                "      2. Select the correct build number for your current ACT! installation. " & vbCrLf &
                "         The build number can be found in the ACT! Help->About Screen" & vbCrLf &
                "      3. Restart torvolio Sync. You should now have the correct version of ACT! setup for torvolio Sync." & vbCrLf &
                vbCrLf &
                "If this error persists, contact support at http://www.123sync.example.")
            Err.Clear()
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
            Exit Function
        End Try
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30015: ACT_Login_With_Username_And_Password")
        If strACT_Username Is Nothing = True Then strACT_Username = ""
        If strACT_Password Is Nothing = True Then strACT_Password = ""
        If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30016: ACT_Login_With_Username_And_Password")
        If ACTFM Is Nothing Then
            Err.Clear()
            PCRM_Status_Handling_Module("Error creating the ACT! Database Interface." & vbCrLf & "Contact 123Sync.example Support.")
            ACT_Login_With_Username_And_Password.bolLoginSuccess = False
        Else
            strTitle = "300005"
            'Try to log in with Username/Password
            If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30017: ACT_Login_With_Username_And_Password")
            Try
                If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30018: ACT_Login_With_Username_And_Password. Database: " & strACT_Database_Name & ", Username: " & strACT_Username)
                ACTFM.LogOn(strACT_Database_Name, strACT_Username, strACT_Password)
            Catch
                PCRM_Status_Handling_Module("DBG30018: ACT_Login_With_Username_And_Password. Failed Login to ACT! Database: " & strACT_Database_Name & " . Error: " & Err.Description)
                If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30018: ACT_Login_With_Username_And_Password. Failed Login. Error: " & Err.Description)
                'Set Login_Success to false. Failure to do so, may reset status variable without regard to
                'correct password attempts being made.
                ACT_Login_With_Username_And_Password.bolLoginSuccess = False
                Exit Function
            End Try
            If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30021: ACT_Login_With_Username_And_Password")
            If ACTFM.IsLoggedOn = True Then
                'Good. User successfully connected to database!
                ACT_Login_With_Username_And_Password.bolLoginSuccess = True
                ACT_Login_With_Username_And_Password.strUsername = strACT_Username
                ACT_Login_With_Username_And_Password.strPassword = strACT_Password
                ACT_Login_With_Username_And_Password.strACTID = ACTFM.CurrentUser.ID.ToString()
            Else
                ACT_Login_With_Username_And_Password.bolLoginSuccess = False
            End If
            If DB_Level.iDB_Login_And_Database = True Then PCRM_Status_Handling_Module("DBG30022: ACT_Login_With_Username_And_Password")
        End If

    End Function

    Sub Set_Act_Login_Alarm()
        'return the timer value back to the BOF setting
        Act_Timer.Interval = Current_Database_Settings.iActTimeoutValue * 1000
        Act_Timer.Enabled = True
        Act_Timer.Start()

    End Sub

    Sub Cancel_Act_Login_Alarm()
        Act_Timer.Enabled = False
    End Sub
    'The Login Timer Handler
    Sub Timer_Tick() Handles Act_Timer.Tick
        PCRM_Status_Handling_Module("Act! Login Timer Expired. Login to Act! Database failed. Ending torvolio Sync...")
        End
    End Sub
End Module
