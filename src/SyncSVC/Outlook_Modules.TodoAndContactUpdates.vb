' Pulls edits made to synced tasks and contacts in the Outlook store back into the matching ACT
' records, then rewrites the Outlook item from the updated ACT record and records both sides'
' timestamps through the sync-data helpers. Both update routines follow one pattern: open the
' Outlook item by entry ID from the user's folder store, load the ACT record by its GUID, pass
' both to the Process_* routines, save, and update the tracking database, leaving quietly on most
' failures. The task routine also scans the task body for keywords that either file the task into
' ACT history and clear it, or create a note. The body-parsing functions split the body into a
' keyword, an optional bracketed type and the remaining text. The other functions are small
' helpers: a subject parser, a null-date guard, a contact lookup by GUID and a byte checksum.
Option Compare Binary
Option Explicit On

Partial Module Outlook_Modules

    ''' <summary>
    ''' Steps run in a fixed order: apply the Outlook changes to the ACT activity, run the keyword
    ''' branches, read the activity again, rebuild the Outlook subject and body from it, then save
    ''' and record sync data. The history branch instead jumps straight to cleanup. Errors after the
    ''' item lookup are swallowed by ErrorHandler, which only releases the item.
    ''' </summary>
    Public Sub Update_ACT_Todo_From_Outlook(ByVal strOutlookEntryID As String, _
                                            ByVal strACTID As String, _
                                            ByVal iUserIndex As Integer)

        Dim oRDOItem As Redemption.RDOTaskItem
        Dim oACTActivity As Act.Framework.Activities.Activity = Nothing
        Dim oRegardingID As New Act.Framework.Activities.ActivityFieldDescriptor(Act.Framework.Activities.ActivityField.RegardingID)
        Dim aRegardingContact(1) As Guid

        ' With the global flag set, a missing or unreadable Outlook item makes the routine return
        ' quietly; with it clear, no handler is active yet, so the failure raises to the caller.
        If GlobalVariables.bolOnErrorResumeNext Then On Error Resume Next

        oRDOItem = CType(GlobalVariables.RDOSession.GetMessageFromID(strOutlookEntryID, _
                                                                     GlobalVariables.User_Database_Settings(iUserIndex).strTasksFolderStoreID), Redemption.RDOTaskItem)

        If Err.Number <> 0 Then
            Err.Clear()
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        ' Recurring tasks are tied to the master activity ID, so the newest instance is resolved
        ' from it; non-recurring tasks are looked up directly.
        If oRDOItem.IsRecurring = True Then
            oACTActivity = Get_Activity_Instance_By_MasterActivityID(strACTID, iUserIndex, True, True) 'gets the latest Instance of a Recurring Activity
        Else
            oACTActivity = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
        End If

        If oACTActivity Is Nothing Then
            Call PCRM_Status_Handling_Module("UATFO 1 Warning: Failed to retrieve Updated TOdo. ActivityID: " & strACTID)
            Exit Sub
        End If

        On Error GoTo ErrorHandler
        If oACTActivity Is Nothing Then Exit Sub
        ' Outlook field changes and links are written to ACT before any keyword handling, so a
        ' task being cleared into history still carries its latest edits.
        Process_Task_From_Outlook_To_ACT(iUserIndex, oRDOItem, oACTActivity, False)
        Process_Outlook_Task_Links_To_ACT_Activity(iUserIndex, oRDOItem, oACTActivity)

        'process any 'reverse-sync' notes or returns from outlook to act history for task completion
        Dim oContact As Act.Framework.Contacts.Contact = Nothing
        Dim oRegardingContacts As Act.Framework.Contacts.ContactList
        Dim strACTContactID As String
        ' Only the first activity contact is resolved here; GetContactsByID is given the key array
        ' and the loop keeps the list entry whose ID matches that first key.
        If oACTActivity.ActivityContacts.Count > 0 Then
            strACTContactID = oACTActivity.ActivityContacts.Item(0).Key.ToString
            aRegardingContact(0) = New Guid(strACTContactID)
            oRegardingContacts = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, aRegardingContact)
            Dim iLoop As Integer
            For iLoop = 0 To oRegardingContacts.Count - 1
                If oRegardingContacts(iLoop).ID.ToString = strACTContactID Then
                    oContact = oRegardingContacts(iLoop)
                End If
            Next
        End If

        ' Reverse-sync branch: when enabled and the body contains the keyword (case-sensitive test
        ' here), the task is filed as an ACT history record and cleared on both sides. Example:
        ' body 'Rang back #done[Call]' with keyword '#done' gives history type 'Call'.
        If GlobalVariables.Current_Database_Settings.bolReverseSyncCalTasksIntoHistory = True And InStr(oRDOItem.Body, GlobalVariables.Current_Database_Settings.strReverseSyncCalTasksKeyword, vbBinaryCompare) > 0 Then
            Dim strCommandType As String = ""
            Dim oHistoryType As Act.Framework.Histories.HistoryType
            Dim pRegarding As String
            pRegarding = Get_Regarding_From_Subject_Line(oRDOItem.Subject)
            Dim oCleanTextData As Clean_Body_Text = Get_Clean_Text_From_Body(oRDOItem.Body, True)
            On Error Resume Next

            ' An empty notes marker setting makes the parser return no type at all, so the default
            ' task type name is used instead.
            If Len(oCleanTextData.strCommandType) > 0 Then
                oHistoryType = GlobalVariables.ACTFM.Histories.GetHistoryType(oCleanTextData.strCommandType)
            Else
                oHistoryType = GlobalVariables.ACTFM.Histories.GetHistoryType(GlobalVariables.Current_Database_Settings.strReverseDefaultTaskTypeName)
            End If

            ' If neither the parsed nor the default type name resolves, the first history type
            ' with ID 6 is taken; if none has that ID, oHistoryType stays Nothing.
            If oHistoryType Is Nothing Then
                Err.Clear()
                Dim aHistoryTypes() As Act.Framework.Histories.HistoryType = GlobalVariables.ACTFM.Histories.GetHistoryTypes
                Dim iLoopType As Integer
                For iLoopType = 0 To UBound(aHistoryTypes)
                    If aHistoryTypes(iLoopType).HistoryTypeId = 6 Then oHistoryType = aHistoryTypes(iLoopType) : Exit For  'is a generic 'Task' history type
                Next
            End If

            Dim aContact(0) As Guid

            Dim iCountContacts As Integer = 0
            ' History needs at least one contact: an activity with none is filed against the
            ' syncing user's own contact record, falling back to the database's My Record.
            If oACTActivity.ActivityContacts.Count = 0 Then 'add this user as a contact
                Dim oUserContact As Act.Framework.Contacts.Contact
                oUserContact = Get_Contact_By_ACT_ID_From_ACTFM(GlobalVariables.User_Database_Settings(iUserIndex).strUserMyRecordID)
                If oUserContact Is Nothing Then oUserContact = GlobalVariables.ACTFM.Contacts.GetMyRecord  'get my contact record for this user
                ReDim aContact(1)
                aContact(0) = oUserContact.ID
            Else
                On Error Resume Next
                Dim x As Integer
                Dim guidContactID As Guid

                ' Each contact key that can be read is appended; a key that throws is skipped so
                ' one bad link does not stop the history from being written.
                For x = 0 To oACTActivity.ActivityContacts.Count - 1
                    guidContactID = oACTActivity.ActivityContacts.Item(x).Key
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        iCountContacts = iCountContacts + 1
                        ReDim Preserve aContact(iCountContacts)
                        aContact(iCountContacts - 1) = guidContactID
                    End If
                Next x

            End If

            On Error GoTo ErrorHandler

            Dim aContacts As Act.Framework.Contacts.ContactList = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, aContact)

            ' The history is dated now for both start and end and linked back to the activity by
            ' its ID; it is only saved by the Update call that follows.
            Dim oHistory As Act.Framework.Histories.History = GlobalVariables.ACTFM.Histories.CreateHistory(aContacts, _
                                                                                                            oACTActivity.ActivityId, _
                                                                                                            oHistoryType, _
                                                                                                            False, _
                                                                                                            System.DateTime.Now, System.DateTime.Now, _
                                                                                                            pRegarding, _
                                                                                                            "", Nothing)

            oHistory.Update()


            ' Setting 0 deletes the Outlook task; any other value prefixes the subject with the
            ' cleared tag in parentheses, once only. Example: tag 'Done' turns 'Call Bob' into
            ' '(Done)Call Bob', and a later pass finds '(Done)' and leaves the subject alone.
            If GlobalVariables.Current_Database_Settings.iTaskClearedAction = 0 Then
                oRDOItem.Delete()
            Else
                If InStr(oRDOItem.Subject, "(" & GlobalVariables.Current_Database_Settings.strTaskClearedTag & ")") = 0 Then
                    oRDOItem.Subject = "(" & GlobalVariables.Current_Database_Settings.strTaskClearedTag & ")" & oRDOItem.Subject
                    oRDOItem.Save()
                End If
            End If

            ' The tracking row is removed and the ACT activity marked cleared before jumping to
            ' cleanup, which skips the subject rewrite and sync-data update below so the deleted
            ' or tagged task is neither re-saved nor re-recorded.
            Call Delete_Record_From_Tasks_Database_Using_ACTID(strACTID)

            oACTActivity.IsCleared = True
            oACTActivity.Update()
            GoTo performCleanup

        End If

        '####
        If GlobalVariables.Current_Database_Settings.bolCreateNoteEnabled And InStr(oRDOItem.Body, GlobalVariables.Current_Database_Settings.strCreateNoteKeyword, vbBinaryCompare) > 0 Then
            'creates a note and links it to the contact, with a regarding field set to the subject line.
            'this note will then sync to outlook with the [createnote] alias text
            Dim oACTNote As Act.Framework.Notes.Note
            Dim strCommandType As String = Nothing
            Dim pRegarding As String
            pRegarding = Get_Regarding_From_Subject_Line(oRDOItem.Subject)
            ' This parser yields a type only when the keyword is directly followed by bracketed
            ' text, and that bracketed text becomes the note body. Example: '#note[Left
            ' voicemail]' yields a note reading 'Left voicemail'.
            Dim oCleanTextData As Clean_Body_Text = Get_Command_And_Clean_Text_From_Body(oRDOItem.Body, False, GlobalVariables.Current_Database_Settings.strCreateNoteKeyword)
            On Error Resume Next
            Dim aContact(0) As Guid

            Dim iCountContacts As Integer = 0
            If oACTActivity.ActivityContacts.Count = 0 Then 'add this user as a contact
                Dim oUserContact As Act.Framework.Contacts.Contact
                oUserContact = Get_Contact_By_ACT_ID_From_ACTFM(GlobalVariables.User_Database_Settings(iUserIndex).strUserMyRecordID)
                If oUserContact Is Nothing Then oUserContact = GlobalVariables.ACTFM.Contacts.GetMyRecord  'get my contact record for this user
                ReDim aContact(1)
                aContact(0) = oUserContact.ID
            Else
                Dim x As Integer
                Dim guidContactID As Guid

                For x = 0 To oACTActivity.ActivityContacts.Count - 1
                    On Error Resume Next
                    guidContactID = oACTActivity.ActivityContacts.Item(x).Key
                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        iCountContacts = iCountContacts + 1
                        ReDim Preserve aContact(iCountContacts)
                        aContact(iCountContacts - 1) = guidContactID
                    End If
                Next
            End If

            On Error GoTo ErrorHandler

            Dim aContacts As Act.Framework.Contacts.ContactList
            aContacts = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, aContact)
            Dim oNoteType As New Act.Framework.Notes.NoteType(CType(100, Act.Framework.Notes.SystemNoteType))
            If Len(oCleanTextData.strCommandType) > 0 Then
                oACTNote = GlobalVariables.ACTFM.Notes.CreateNote(oNoteType, oCleanTextData.strCommandType, DateTime.Now, False, aContacts)
                oACTNote.Update()
                ' The stripped body reaches the store only through the Save_Task_Information call
                ' further down, and is replaced entirely there if activity body text is enabled.
                oRDOItem.Body = Replace(oRDOItem.Body, GlobalVariables.Current_Database_Settings.strCreateNoteKeyword & "[" & oCleanTextData.strCommandType & "]", "") 'delete the [createaction] marker and trigger now that we've created the action. MUST do this to prevent a loop
            End If
        End If


        '########  Now set the Regarding field to the same as the contact (1st contact only, for the moment)
        If oACTActivity.ActivityContacts.Count > 0 Then oContact = Get_Contact_By_ACT_ID_From_ACTFM(oACTActivity.ActivityContacts.Item(0).Key.ToString)

        ' The regarding contact falls back to the user's own record, then to the database's My
        ' Record, so a task with no contact still gets a contact.
        If oContact Is Nothing Then
            'could be the user!?
            oContact = Get_Contact_By_ACT_ID_From_ACTFM(GlobalVariables.User_Database_Settings(iUserIndex).strUserMyRecordID) 'my user contact record
            If oContact Is Nothing Then oContact = GlobalVariables.ACTFM.Contacts.GetMyRecord
        End If

        Dim oACTActivityX As Act.Framework.Activities.Activity
        Dim oContactRegardingX As String

        ' The activity is read again after the updates above, and the subject, body and stored
        ' dates below are all taken from this fresh instance.
        oACTActivityX = Get_Activity_Instance_By_ActivityID(strACTID, iUserIndex, True)
        If oACTActivityX Is Nothing Then
            Call PCRM_Status_Handling_Module("UATFO 2 Warning: Failed to retrieve Updated TOdo. ActivityID: " & strACTID)
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        oContactRegardingX = ""
        If oACTActivityX Is Nothing Then
            oACTActivityX = oACTActivity
        Else
            ' The regarding key stored with the sync data is the resolved contact's ID, or the
            ' activity's AccessorId when no contact was found; it stays empty when the activity
            ' has no contacts.
            If oACTActivityX.ActivityContacts.Count > 0 Then
                If oContact Is Nothing Then
                    'need to check if this is a user
                    On Error Resume Next
                    oContactRegardingX = oACTActivityX.AccessorId.ToString
                    If Err.Number <> 0 Then
                        Err.Clear()
                        oContactRegardingX = ""
                    End If
                Else
                    oContactRegardingX = oContact.ID.ToString
                End If
            End If
            ' The Outlook subject, and the body when enabled, are rebuilt from the ACT activity,
            ' so the Outlook copy takes ACT's formatting after every pull.
            oRDOItem.Subject = Create_Subject_Line_From_ACT_Activity(oACTActivityX, iUserIndex)
            If GlobalVariables.User_Database_Settings(iUserIndex).Body_Text_Settings.bolActivitiesBodyTextEnabled Then
                Dim strBodyContents As String
                strBodyContents = Create_Activity_Body_Text(iUserIndex, oACTActivityX)
                oRDOItem.Body = strBodyContents
            End If
            ' A failed save returns before Update_Tasks_Sync_Data, so no sync data is written for
            ' this pass.
            If Save_Task_Information(oRDOItem, GlobalVariables.User_Database_Settings(iUserIndex).strTasksFolderStoreID) = False Then Exit Sub
        End If
        ' ####


        'UPDATE THE DATABASE
        Call Update_Tasks_Sync_Data(oACTActivityX.EditDate, _
                                    oRDOItem.EntryID, _
                                    Get_Outlook_Date_Field("LastModificationTime", oRDOItem), _
                                    oContactRegardingX, _
                                    strACTID, _
                                    oACTActivityX.Regarding.ToString, _
                                    "", 0, 3, _
                                    oRDOItem, _
                                    oACTActivityX.CreateDate, _
                                    Get_Outlook_Date_Field("CreationTime", oRDOItem), _
                                    iUserIndex)

performCleanup:
        ' Both the normal end and ErrorHandler pass through here to release the RDO item; the
        ' early Exit Sub paths above do not.
        oRDOItem = Nothing

        Exit Sub

ErrorHandler:

        Resume performCleanup


    End Sub

    ''' <summary>
    ''' Same flow as the task routine, for contacts: open the Outlook contact, find the ACT contact
    ''' by the GUID in strACTID, apply the Outlook changes, stamp the ACT ID into the Outlook item,
    ''' save and record sync data. A malformed GUID raises under ErrorHandler and ends the call
    ''' quietly.
    ''' </summary>
    Public Sub Update_ACT_Contact_From_Outlook(ByVal strOutlookEntryID As String, _
                                               ByVal strACTID As String, ByVal iUserIndex As Integer)

        Dim oRDOItem As Redemption.RDOContactItem
        Dim oACTContact As Act.Framework.Contacts.Contact = Nothing
        Dim aContact(1) As Guid

        If GlobalVariables.bolOnErrorResumeNext Then On Error Resume Next

        oRDOItem = CType(GlobalVariables.RDOSession.GetMessageFromID(strOutlookEntryID, _
                                                                     GlobalVariables.User_Database_Settings(iUserIndex).strContactFolderStoreID), Redemption.RDOContactItem)

        If Err.Number <> 0 Then
            Err.Clear()
            Exit Sub
        End If

        On Error GoTo ErrorHandler

        'better to use the Act ID as LookID has meaning in Exchange Land and changes regularly.
        Dim oContactList As Act.Framework.Contacts.ContactList

        aContact(0) = New Guid(strACTID)
        oContactList = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, aContact)

        ' A single result is taken as is; with several, the list is searched for the exact ID, and
        ' an empty list or no match ends the call without changes. Progress is logged only at the
        ' matching debug level.
        If oContactList.Count = 1 Then
            oACTContact = oContactList(0)
        Else
            If oContactList.Count = 0 Then Exit Sub
            Dim iLoop As Integer
            For iLoop = 0 To oContactList.Count - 1
                If GlobalVariables.DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Update ACT Contact from Outlook. Contact Num: " & oContactList.Count)
                If oContactList(iLoop).ID.ToString = strACTID Then
                    If GlobalVariables.DB_Level.iDB_Contacts_ACT_To_Outlook Then Call PCRM_Status_Handling_Module("Found the contact. ID: " & strACTID)
                    oACTContact = oContactList(iLoop)
                    Exit For
                End If
            Next
        End If

        If oACTContact Is Nothing Then Exit Sub

        Call Process_Contact_From_Outlook_To_ACT(oACTContact, oRDOItem, iUserIndex, False)

        'Saves the Account ID into the Outlook Contact card
        oRDOItem.BillingInformation = oACTContact.ID.ToString


        ' Sync data is only updated after a successful save, so it records the stored item's entry
        ' ID and modification time.
        If Save_Contact_Information(oRDOItem, GlobalVariables.User_Database_Settings(iUserIndex).strContactFolderStoreID) = False Then Exit Sub

        'UPDATE THE DATABASE
        Call Update_Contacts_Sync_Data(oACTContact.LastModified, _
                                       oRDOItem.EntryID, _
                                       Get_Outlook_Date_Field("LastModificationTime", oRDOItem), _
                                       oACTContact.ID.ToString, oRDOItem.FileAs, 0, True, _
                                       oRDOItem, _
                                       oACTContact.Created, _
                                       Get_Outlook_Date_Field("CreationTime", oRDOItem), _
                                       Get_Changed_Check(oRDOItem))


        oRDOItem = Nothing

performCleanup:
        Exit Sub

ErrorHandler:

        Resume performCleanup

    End Sub

    ''' <summary>
    ''' Folds the ASCII bytes of the string together with XOR, then XORs the result with &amp;H1C,
    ''' giving a value from 0 to 255. Characters outside ASCII are encoded as '?' by the ASCII
    ''' encoder before folding. Example: 'AB' gives &amp;H41 Xor &amp;H42 = &amp;H03, then &amp;H03
    ''' Xor &amp;H1C = &amp;H1F, returned as 31; an empty string returns 28.
    ''' </summary>
    Public Function CheckSum(ByVal CheckString As String) As Integer
        Dim hchecksum As Byte = 0
        Dim offset As Long = &H1C
        For Each element In System.Text.Encoding.ASCII.GetBytes(CheckString)
            hchecksum = MyXor(hchecksum, element)
        Next
        hchecksum = hchecksum Xor offset
        Return hchecksum
    End Function

    ''' <summary>
    ''' Bitwise XOR done through text: each byte becomes an eight-digit binary string padded with
    ''' zeros, the digits are XORed pairwise and the string is parsed back. Example: 5 ('00000101')
    ''' and 3 ('00000011') give '00000110', which is 6, the same as a Xor b.
    ''' </summary>
    Private Function MyXor(ByVal a As Byte, ByVal b As Byte) As Byte
        Dim bin_one As String = Convert.ToString(a, 2).PadLeft(8).Replace(" ", "0")
        Dim bin_two As String = Convert.ToString(b, 2).PadLeft(8).Replace(" ", "0")
        Dim strOutput As String = ""
        For i As Integer = 0 To bin_one.Length - 1
            strOutput &= (CLng(bin_one.Substring(i, 1)) Xor CLng(bin_two.Substring(i, 1)))
        Next
        Return Convert.ToByte(strOutput, 2)
    End Function

    Public Function Get_Regarding_From_Subject_Line(ByVal strSubject As String) As String

        Dim lStart As Integer

        lStart = InStr(strSubject, "::")
        If lStart > 0 Then
            ' Everything up to and including '::' is dropped and the rest trimmed. Example: 'Call
            ' Bob:: Follow up' (length 20, '::' at 9) keeps Right(10) = ' Follow up', giving
            ' 'Follow up'. A subject without '::' is returned unchanged and untrimmed.
            Get_Regarding_From_Subject_Line = Trim(Microsoft.VisualBasic.Right(strSubject, Len(strSubject) - lStart - 1))
        Else
            Get_Regarding_From_Subject_Line = strSubject
        End If

    End Function

    ''' <summary>
    ''' Splits a task body into the reverse-sync keyword, its optional bracketed type and the
    ''' remaining text. Only text before the notes marker is examined; a body that starts with the
    ''' marker, or is blank apart from line breaks, gives an all-empty result.
    ''' </summary>
    Public Function Get_Clean_Text_From_Body(ByVal strText As String, bolIsTask As Boolean) As Clean_Body_Text

        'checks for a command following the [reverse sync - save tasks to history tag] this is OK for a command format [noteaction[command].
        'if its a task rather than a note, defaults to task.
        On Error GoTo ErrorHandler

        Dim oReturnObject As Clean_Body_Text
        oReturnObject.strCleanText = ""
        oReturnObject.strCommand = ""
        oReturnObject.strCommandType = ""

        ' An empty notes marker short-circuits: the whole body comes back as clean text with no
        ' command or type, even if the keyword is present.
        If Len(Current_Database_Settings.strNotesMarker) = 0 Then
            oReturnObject.strCleanText = strText
            Get_Clean_Text_From_Body = oReturnObject
            Exit Function
        End If

        'find the position of any ACT! notes links within a task

        Dim lPosition As Integer = InStr(strText, Current_Database_Settings.strNotesMarker, CompareMethod.Text)
        If lPosition = 1 Then
            Get_Clean_Text_From_Body = oReturnObject
            Exit Function
        Else 'check if its missing the first note marker character
            If lPosition = 0 Then
                ' When the full marker is not found, its first five characters are searched
                ' instead, or the whole marker if it is shorter.
                lPosition = InStr(strText, Left(Current_Database_Settings.strNotesMarker, 5), CompareMethod.Text)
            End If
            If lPosition = 1 Then
                Get_Clean_Text_From_Body = oReturnObject
                Exit Function
            End If
        End If

        Dim strCleanText As String

        If lPosition > 1 Then
            strCleanText = Microsoft.VisualBasic.Left(strText, lPosition - 1)     'only interested in the body of the task itself, not the links to other notes etc
        Else
            strCleanText = strText
        End If

        ' Only CR/LF pairs are removed for this emptiness test, so a body made of spaces still
        ' goes on to the keyword search.
        If Len(Replace(strCleanText, vbCrLf, "")) = 0 Then
            Get_Clean_Text_From_Body = oReturnObject
            Exit Function
        End If

        Dim lCmdPos As Integer = InStr(strCleanText, Current_Database_Settings.strReverseSyncCalTasksKeyword, CompareMethod.Text)

        If lCmdPos > 0 And Len(Current_Database_Settings.strReverseSyncCalTasksKeyword) > 0 Then
            oReturnObject.strCommand = Mid(strCleanText, lCmdPos, Len(Current_Database_Settings.strReverseSyncCalTasksKeyword))

            ' A '[' right after the keyword starts a type that ends at the next ']'. Example with
            ' keyword '#done' and text 'Called #done[Phone] ok': keyword at 8, '[' at 13, ']' at
            ' 19, so the type is Mid(14, 5) = 'Phone' and the clean text becomes 'Called  ok'.
            If Mid(strCleanText, lCmdPos + Len(Current_Database_Settings.strReverseSyncCalTasksKeyword), 1) = "[" Then  'we have a command type
                Dim lCmdTypeEndPos As Integer = InStr(lCmdPos + Len(Current_Database_Settings.strReverseSyncCalTasksKeyword) + 1, strCleanText, "]", CompareMethod.Text)
                If lCmdTypeEndPos > 0 Then
                    'got a command type
                    Dim lCmdTypeStartPos As Integer = lCmdPos + Len(Current_Database_Settings.strReverseSyncCalTasksKeyword) + 1
                    Dim strCmdType As String = Mid(strCleanText, lCmdTypeStartPos, lCmdTypeEndPos - lCmdTypeStartPos)
                    oReturnObject.strCommandType = strCmdType
                    oReturnObject.strCleanText = Trim(Replace(strCleanText, Current_Database_Settings.strReverseSyncCalTasksKeyword, "", , , CompareMethod.Binary))
                    ' This assignment removes the bracketed type from the result of the one
                    ' above it.
                    oReturnObject.strCleanText = Trim(Replace(oReturnObject.strCleanText, "[" & oReturnObject.strCommandType & "]", "", , , CompareMethod.Binary))
                Else
                    'no command type defined for this command, so default one
                    If bolIsTask = True Then
                        ' Without a closing ']' the default type for the item kind is used, and
                        ' only the keyword is stripped, so the '[' and what follows it stay in the
                        ' clean text.
                        oReturnObject.strCommandType = Current_Database_Settings.strReverseDefaultTaskTypeName
                    Else
                        oReturnObject.strCommandType = Current_Database_Settings.strReverseDefaultCalendarTypeName
                    End If
                    oReturnObject.strCleanText = Trim(Replace(strCleanText, Current_Database_Settings.strReverseSyncCalTasksKeyword, "", , , CompareMethod.Binary))
                End If

            Else   'no command type defined
                ' No bracket after the keyword: the keyword is stripped and the default type for
                ' tasks or calendar items is applied.
                oReturnObject.strCleanText = Trim(Replace(strCleanText, Current_Database_Settings.strReverseSyncCalTasksKeyword, "", , , CompareMethod.Binary))
                If bolIsTask = True Then
                    oReturnObject.strCommandType = Current_Database_Settings.strReverseDefaultTaskTypeName
                Else
                    oReturnObject.strCommandType = Current_Database_Settings.strReverseDefaultCalendarTypeName
                End If
            End If

        Else
            'no command found
            oReturnObject.strCleanText = Trim(strCleanText)
            oReturnObject.strCommand = ""
            oReturnObject.strCommandType = ""
        End If

performCleanExit:
        Get_Clean_Text_From_Body = oReturnObject

        Exit Function

' Any runtime error returns the whole trimmed body as clean text with no command, so callers see
' no keyword rather than an exception.
ErrorHandler:
        oReturnObject.strCleanText = Trim(strText)
        oReturnObject.strCommand = ""
        oReturnObject.strCommandType = ""

        Resume performCleanExit

    End Function

    ''' <summary>
    ''' Like Get_Clean_Text_From_Body but for a caller-given keyword, and stricter: a result has a
    ''' type only when the keyword is followed by '[...]'; otherwise command, type and clean text
    ''' all end up empty.
    ''' </summary>
    Public Function Get_Command_And_Clean_Text_From_Body(ByVal strText As String, bolIsTask As Boolean, ByVal strCommand As String) As Clean_Body_Text

        'checks for a specific command
        'if its a task rather than a note, defaults to task.
        On Error GoTo ErrorHandler

        Dim oReturnObject As Clean_Body_Text
        oReturnObject.strCleanText = ""
        oReturnObject.strCommand = ""
        oReturnObject.strCommandType = ""

        'find the position of any ACT! notes links within a task

        Dim lPosition As Integer = 0
        ' With an empty notes marker, no marker search is made, so the whole text is examined.
        If Len(Current_Database_Settings.strNotesMarker) > 0 Then lPosition = InStr(strText, Current_Database_Settings.strNotesMarker, CompareMethod.Text)
        If lPosition = 1 Then
            Get_Command_And_Clean_Text_From_Body = oReturnObject
            Exit Function
        Else 'check if its missing the first note marker character
            If lPosition = 0 And Len(Current_Database_Settings.strNotesMarker) > 0 Then
                lPosition = InStr(strText, Left(Current_Database_Settings.strNotesMarker, 5), CompareMethod.Text)
            End If
            If lPosition = 1 Then
                Get_Command_And_Clean_Text_From_Body = oReturnObject
                Exit Function
            End If
        End If

        Dim strCleanText As String

        If lPosition > 1 Then
            strCleanText = Microsoft.VisualBasic.Left(strText, lPosition - 1)     'only interested in the body of the task itself, not the links to other notes etc
        Else
            strCleanText = strText
        End If

        If Len(Replace(strCleanText, vbCrLf, "")) = 0 Then
            Get_Command_And_Clean_Text_From_Body = oReturnObject
            Exit Function
        End If

        Dim strResult As String
        Dim lCmdPos As Integer = InStr(strCleanText, strCommand, CompareMethod.Text)
        If lCmdPos > 0 And Len(strCommand) > 0 Then

            oReturnObject.strCommand = Mid(strCleanText, lCmdPos, Len(strCommand))

            ' The bracketed type is removed first, then every occurrence of the keyword. Example:
            ' '#note[Left voicemail]' yields type 'Left voicemail' and, once both are removed,
            ' empty clean text.
            If Mid(strCleanText, lCmdPos + Len(strCommand), 1) = "[" Then  'we have a command type
                Dim lCmdTypeEnd As Integer = InStr(lCmdPos + Len(strCommand) + 1, strCleanText, "]", CompareMethod.Text)
                If lCmdTypeEnd > 0 Then
                    'got a command type
                    Dim lCmdTypeStart As Integer = lCmdPos + Len(strCommand) + 1
                    Dim strCmdType As String = Mid(strCleanText, lCmdTypeStart, lCmdTypeEnd - lCmdTypeStart)
                    oReturnObject.strCommandType = strCmdType
                    oReturnObject.strCleanText = Trim(Replace(strCleanText, "[" & oReturnObject.strCommandType & "]", "", , , CompareMethod.Binary))
                    oReturnObject.strCleanText = Replace(oReturnObject.strCleanText, strCommand, "", , , CompareMethod.Binary)
                Else
                    'no command type defined for this command, so disable the command 
                    oReturnObject.strCleanText = ""
                    oReturnObject.strCommand = ""
                    oReturnObject.strCommandType = ""
                End If
            Else   'no command type defined
                ' A keyword without '[' counts as no command: strCommand is cleared and the type
                ' and clean text stay empty from initialisation.
                oReturnObject.strCommand = ""
            End If
        Else
            'no command found
            oReturnObject.strCleanText = ""
            oReturnObject.strCommand = ""
            oReturnObject.strCommandType = ""
        End If

performCleanExit:

        ' Clean text made only of CR, LF and spaces is reported as empty; tabs and other
        ' whitespace do not count for this test.
        strResult = oReturnObject.strCleanText
        strResult = Replace(strResult, vbCr, "")
        strResult = Replace(strResult, vbLf, "")
        strResult = Replace(strResult, " ", "")
        If Len(strResult) = 0 Then oReturnObject.strCleanText = ""

        Get_Command_And_Clean_Text_From_Body = oReturnObject

        Exit Function

' On error the trimmed body is returned as clean text, emptied if it is only spaces, and still
' passes through the whitespace check at performCleanExit.
ErrorHandler:
        oReturnObject.strCleanText = Trim(strText)
        If Len(Replace(oReturnObject.strCleanText, " ", "")) = 0 Then oReturnObject.strCleanText = ""
        oReturnObject.strCommand = ""
        oReturnObject.strCommandType = ""

        Resume performCleanExit

    End Function

    ''' <summary>
    ''' Reads .value late-bound: Nothing, or a DBNull value, returns a fixed sentinel date instead
    ''' of a null.
    ''' </summary>
    Public Function Check_DBNull_Date_No_Value(ByRef d_Date_To_Test As Object) As Date

        If d_Date_To_Test Is Nothing OrElse IsDBNull(d_Date_To_Test.value) Then
            Return #1/1/1754 12:00:00 PM#
        Else
            Return d_Date_To_Test.value
        End If

    End Function

    Public Function Get_Contact_By_ACT_ID_From_ACTFM(ByVal strACT_Contact_ID As String) As Act.Framework.Contacts.Contact
        'Uses the Contact ACT ID to get a specific instance of the contact record when Act still has it locked for editing.

        Dim aContact(1) As Guid

        Get_Contact_By_ACT_ID_From_ACTFM = Nothing

        ' An empty ID returns Nothing; a non-empty ID that is not a valid GUID makes New Guid
        ' throw, and since that line sits outside the Try blocks the exception reaches the caller.
        If Len(strACT_Contact_ID) = 0 Then Exit Function

        aContact(0) = New Guid(strACT_Contact_ID)

        Dim oContactList As Act.Framework.Contacts.ContactList
        Try
            oContactList = GlobalVariables.ACTFM.Contacts.GetContactsByID(Nothing, aContact)
            Try
                ' An empty result list makes the indexer throw, which the inner Try turns into
                ' Nothing; a failing lookup does the same through the outer Try.
                Return oContactList(0)
            Catch ex As Exception
                Return Nothing
            End Try
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

End Module
