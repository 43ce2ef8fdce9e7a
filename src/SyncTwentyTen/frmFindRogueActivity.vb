Imports Act.Framework
Imports Act.Framework.Activities

Public Class frmFindRogueActivity

    ''' <summary>
    ''' Closes the form without running any search.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Logs in to the user's Act! database and loads the activities between d_ACT_BeginDate and
    ''' d_ACT_EndDate. It then walks them one by one and stops at the first entry whose retrieval
    ''' from the list throws, flagging it in registry slot 406.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim strRecurid1, strRecurID2, strID As String
        strRecurid1 = ""
        strRecurID2 = ""
        strID = ""
        Dim ActSCActivityFieldDescriptor As ActivityFieldDescriptor =
            New ActivityFieldDescriptor(ActivityField.StartTime)
        ' Ascending start-time order means the scan below visits activities chronologically.
        Dim ACT_Sort_Criterias As ActivitySortCriteria =
            New ActivitySortCriteria(ActSCActivityFieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)

        Dim Act_List As ActivityList

        Dim i As Integer
        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        Dim nMax1 As Integer = 0
        Dim nMax2 As Integer = 0

        'Setup the Filter values
        Dim CDO_Delegates_Scheduled As Act.Framework.CalendarDelegates.CalendarDelegateGrantor

        If ACTFM IsNot Nothing Then CDO_Delegates_Scheduled = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        Dim CO_Users_scheduled(0) As Guid
        ' New Guid throws a FormatException on text that is not a GUID. This runs before the ACTFM
        ' check below, so a blank or malformed user ID field ends the click with an unhandled
        ' error.
        CO_Users_scheduled(0) = New Guid(frmMainInterface.txtCurrentUserID.Text)


        Dim ACT_URFD As ActivityFieldDescriptor = New ActivityFieldDescriptor(ActivityField.CreatedByUserId)

        Dim ACT_Acont As ActivityFieldDescriptor = New ActivityFieldDescriptor(ActivityField.CreatedByUserId)

        Dim ACT_FC_IN As ActivityInFilterCriteria() = New ActivityInFilterCriteria() _
        {
            New ActivityInFilterCriteria(ACT_URFD, CO_Users_scheduled)
        }

        ' Every later step reads through ACTFM, so the search stops here with a message when no
        ' framework instance exists.
        If ACTFM Is Nothing Then
            MsgBox("ACTFM is nothing. Exiting...")
            Exit Sub
        Else
            ToolStripStatusLabel1.Text = "Retrieving Activities for user: " & frmMainInterface.Current_User.Text
            ' Lets the status label repaint before the blocking login and list calls.
            Application.DoEvents()

            Dim Login_ACT_User As String
            Dim Login_ACT_Password As String
            Dim Login_ACT_Database_Path As String

            Login_ACT_User = frmMainInterface.txtUsernameLogin.Text
            Login_ACT_Password = frmMainInterface.txtACTUserPassword.Text
            Login_ACT_Database_Path = frmMainInterface.txtDatabase.Text

            'Open ACT with the database of the user
            Dim Act_Login_Filter As Login_Record
            ToolStripStatusLabel1.Text = "Opening Act! Database for user: " & frmMainInterface.Current_User.Text
            Application.DoEvents()
            Act_Login_Filter = ACT_Login_With_Username_And_Password(frmMainInterface.Current_User.Text,
                                                                     Login_ACT_User,
                                                                     Login_ACT_Password,
                                                                     Login_ACT_Database_Path, True)
            'Open primary Scheduling Activities List 
            If Act_Login_Filter.bolLoginSuccess = False Then 'If failed to login exit procedure
                MsgBox("Failed to login to Act! database.")
                Exit Sub
            Else
                ToolStripStatusLabel1.Text = "Opening Activities List for user: " & frmMainInterface.Current_User.Text
                Application.DoEvents()

                Try
                    ' Both date bounds are shared values, and recurring tasks contribute their
                    ' first instance.
                    Act_List =
                        ACTFM.Activities.GetTaskListItems(ACT_Sort_Criterias, Nothing, d_ACT_BeginDate, d_ACT_EndDate,
                                                          FirstInstanceRestriction.IncludeRecurringTaskFirstInstance,
                                                          False)
                Catch ex As Exception
                    ' Inside a Catch, VB fills the Err object from the caught exception, so
                    ' Err.Description carries its message.
                    MsgBox("Error Opening Activitgies List for User: " & Err.Description,, "torvolio Sync")
                    Err.Clear()
                    Exit Sub
                End Try
            End If

            ' A Nothing list and an empty list both end the search with a message instead of
            ' reporting that no rogue activity exists.
            If Act_List Is Nothing = True Then 'if there are no activites in list
                MsgBox("There are no activities.",, "torvolio Sync")
                Exit Sub '**** EXIT Procedure Cannot find activities for the user ***
            End If

            If Act_List.Count = 0 Then 'if there are no activitties
                MsgBox("Activities Counts is Zero. There are no activities.",, "torvolio Sync")
                Exit Sub '**** EXIT Procedure Cannot find activities for the user ***
            End If


            i = 0
            Dim iRecordTotal As Integer = Act_List.Count
            ' Count is read again on each pass rather than taken from iRecordTotal.
            While i < Act_List.Count '' Find messed up recurring activity entry in the calendar of the user
                ' Writes the current activity's id, times and regarding text to slots 400 to 405
                ' and resets 406 to False. Any failure is swallowed, so if Item(i) throws here,
                ' the slots keep the previous activity's values.
                Try
                    Set_Registry_Data(400,
                                      Act_List.Item(i).ActivityId _
                                     .ToString)
                    Set_Registry_Data(402,
                                      Act_List.Item(i).StartTime _
                                     .ToString)
                    Set_Registry_Data(403,
                                      Act_List.Item(i).EndTime _
                                     .ToString)
                    Set_Registry_Data(404,
                                      Act_List.Item(i).OccurTime _
                                     .ToString)
                    Set_Registry_Data(405,
                                      Act_List.Item(i).Regarding _
                                     .ToString)
                    Set_Registry_Data(406,
                                      False)

                Catch ex As Exception
                    Err.Clear()
                End Try
                Try
                    ' The fetched activity is not used; only whether Item(i) throws matters. For
                    ' example, if the third item throws, slots 400 to 405 still describe the
                    ' second, 406 becomes True and the loop ends.
                    Dim ActivityTest As Activity = Act_List.Item(i)
                Catch ex As Exception
                    Set_Registry_Data(406,
                                      True)
                    MsgBox("Rogue Activity Found! Use clear Rogue Activity.")
                    Exit Sub
                End Try


                ' Reached only when the test fetch succeeded; failures in the registry writes
                ' above do not stop the loop.
                i = i + 1 'skip to next activity in list and keep going
            End While
            ' Shown only after every index from 0 to Count minus 1 was fetched without an
            ' exception.
            MsgBox("No Rogue Recurring Activities Found",, "torvolio Sync")
        End If
    End Sub
End Class
