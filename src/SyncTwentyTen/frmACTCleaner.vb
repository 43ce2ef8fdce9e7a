' Provides two maintenance actions for an Act! database. Each logs in with the administrator
' details typed on the main interface form, then walks a list from ACTFM one item at a time. The
' first blanks every date-typed contact field whose value equals 1/1/4500, and saves only the
' contacts it changed. The second deletes activities that are both cleared and recurring, drawn
' from the d_ACT_BeginDate to d_ACT_EndDate range. Both update the status strip every fifth item
' and call DoEvents, so the form repaints during long runs.
Imports Act.Framework
Imports Act.Framework.Activities
Imports Act.Shared
Imports Act.Shared.Collections
Imports Microsoft.VisualBasic.FileIO
Public Class frmACTCleaner
    ''' <summary>
    ''' A contact that cannot be read is skipped. An error while checking or clearing fields jumps
    ''' to ProcessingError, which ends the whole run.
    ''' </summary>
    Private Sub ClearBDaysAndAnniversaries_Click(sender As Object, e As EventArgs) Handles ClearBDaysAndAnniversaries.Click
        Dim ACTLogin As Login_Record
        Dim strSubName As String = "AC9912"
        Dim contacts As Act.Framework.Contacts.ContactList
        Dim Counter As Integer
        Dim ContactCount As Integer
        Dim FieldDescriptors As Object
        Dim FieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor
        Dim contact As Act.Framework.Contacts.Contact
        Dim bolChangeMade As Boolean

        ' If the login fails, control jumps straight to EndRoutine and no contact is read.
        ACTLogin = ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, True)
        If Not ACTLogin.bolLoginSuccess Then
            PCRM_Status_Handling_Module("Failed to open Database for Administrator: " & frmMainInterface.txtAdminUsername.Text & ".", True, 0)
            GoTo EndRoutine
        End If

        contacts = ACTFM.Contacts.GetContacts(Nothing)
        ' An empty list ends the routine with a message, and nothing is modified.
        If contacts.Count = 0 Then
            MsgBox("There are no contacts in this database. No Modifications Made.")
            GoTo EndRoutine
        End If
        ContactCount = contacts.Count
        ' The field descriptors are fetched once and reused for every contact in the loop.
        FieldDescriptors = ACTFM.Contacts.GetContactFieldDescriptors
        For Counter = 0 To ContactCount - 1
            bolChangeMade = False
            ' bolChangeMade is already False here, so a contact that fails to load skips the field
            ' checks and never reaches Update.
            On Error Resume Next
            contact = contacts(Counter)
            If Err.Number <> 0 Then
                GoTo NextContact
            End If
            On Error GoTo ProcessingError
            For Each FieldDescriptor In FieldDescriptors
                ' Only the four date-time field types are examined. Fields of any other type are
                ' never touched.
                If FieldDescriptor.ACTFieldType = Database.FieldDataType.DateTime Or
                        FieldDescriptor.ACTFieldType = Database.FieldDataType.smallDateTime Or
                        FieldDescriptor.ACTFieldType = Database.FieldDataType.isacDateTime Or
                        FieldDescriptor.ACTFieldType = Database.FieldDataType.SystemDateTime Then
                    ' IsDate guards the CDate conversion, so empty or non-date values are left as
                    ' they are.
                    If IsDate(FieldDescriptor.GetValue(contact)) Then
                        If CDate(FieldDescriptor.GetValue(contact)) = CDate("1/1/4500") Then
                            ' Setting Nothing blanks the field. Update runs only for contacts
                            ' where at least one field was blanked.
                            FieldDescriptor.SetValue(contact, Nothing)
                            bolChangeMade = True
                        End If
                    End If
                End If
            Next
NextContact:
            If bolChangeMade Then
                contact.Update()
            End If
            ' Progress shows at counters 0, 5, 10 and so on, which keeps screen redraws and
            ' DoEvents calls to one in five contacts.
            If Counter Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = "Processing Contact " & Counter & " of " & ContactCount
                Application.DoEvents()
            End If
        Next
        ' After the loop Counter equals ContactCount, so 12 contacts end with "Processing Contact
        ' 12 of 12".
        ToolStripStatusLabel1.Text = "Processing Contact " & Counter & " of " & ContactCount
        MsgBox("Cleaned all contacts of the 1/1/4500 date." & vbCrLf & vbCrLf & "RESTART Act! TO SEE THE CHANGES.")
        ToolStripStatusLabel1.Text = ""

EndRoutine:
        Exit Sub

ProcessingError:
        ' Resuming at EndRoutine clears the error and exits, so the completion message is not
        ' shown after a failure.
        PCRM_Status_Handling_Module("Error at: " & strSubName & " on Clear BDays/Anniversary Fields. Error: " & Err.Description & ".", True, 0)
        Resume EndRoutine

    End Sub

    Private Sub DeleteClearedRecurring_Click(sender As Object, e As EventArgs) Handles DeleteClearedRecurring.Click
        Dim ACTLogin As Login_Record
        Dim strSubName As String = "AC9912"
        Dim Activities As ActivityList
        Dim Counter As Integer
        Dim ActivityCount As Integer
        Dim Activity As Act.Framework.Activities.Activity
        Dim bolRecurringEvent As Boolean
        Dim RecurPeriod As String

        ACTLogin = ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, True)
        If Not ACTLogin.bolLoginSuccess Then
            PCRM_Status_Handling_Module("Failed to open Database for Administrator: " & frmMainInterface.txtAdminUsername.Text & ".", True, 0)
            GoTo EndRoutine
        End If

        ' FirstOnly asks for a single instance of each recurring series, so each series is
        ' examined once.
        Activities = ACTFM.Activities.GetTaskListItems(Nothing, Nothing, d_ACT_BeginDate, d_ACT_EndDate, Act.Framework.Activities.FirstInstanceRestriction.FirstOnly, False)
        If Activities.Count = 0 Then
            MsgBox("There are no activities in this database. No Modifications Made.")
            GoTo EndRoutine
        End If
        ActivityCount = Activities.Count
        ' The delegation grantor is taken once and passed to every delete.
        Dim Grantor As CalendarDelegates.CalendarDelegateGrantor = ACTFM.CalendarDelegates.UserAsDelegationGrantor

        For Counter = 0 To ActivityCount - 1
            On Error Resume Next
            Activity = Activities(Counter)
            If Err.Number <> 0 Then
                GoTo NextActivity
            End If
            ' An activity counts as recurring if IsRecurringEvent is set or its RecurPeriod text
            ' is anything other than "NONE", compared case-insensitively. For example, "Weekly"
            ' counts.
            RecurPeriod = Activity.RecurPeriod.ToString
            If Activity.IsRecurringEvent Then
                bolRecurringEvent = True
            Else
                If UCase(RecurPeriod) = "NONE" Then
                    bolRecurringEvent = False
                Else
                    bolRecurringEvent = True
                End If
            End If
            ' An activity is deleted only when it is both cleared and recurring.
            If Activity.IsCleared And bolRecurringEvent Then
                ' A failed delete jumps to NextActivity, so only that activity is skipped and the
                ' loop continues.
                On Error GoTo NextActivity
                ACTFM.Activities.DeleteActivity(Activity, Grantor, True)
            End If
NextActivity:
            ' Resetting the active error and clearing Err lets the next iteration's Err.Number
            ' check start from zero.
            On Error GoTo -1
            Err.Clear()
            If Counter Mod 5 = 0 Then
                ToolStripStatusLabel1.Text = "Processing Activity " & Counter & " of " & ActivityCount
                Application.DoEvents()
            End If
        Next
        ToolStripStatusLabel1.Text = "Processing Activity " & Counter & " of " & ActivityCount
        MsgBox("Cleaned all Thhe Cleared Activities." & vbCrLf & vbCrLf & "RESTART Act! TO SEE THE CHANGES.")
        ToolStripStatusLabel1.Text = ""

EndRoutine:
        Exit Sub

ProcessingError:
        PCRM_Status_Handling_Module("Error at: " & strSubName & " on Clear BDays/Anniversary Fields. Error: " & Err.Description & ".", True, 0)
        Resume EndRoutine

    End Sub

End Class
