' Lists emails from a configured Outlook or Exchange inbox or sent-items folder in a ListView, and
' lets the user open them, delete them or file them as histories against matching ACT! contacts.
' Every action first starts an RDO session from the connection settings on frmMainInterface, and
' it also reads the folder and store IDs from that form, so that form must be filled in before
' this one is used. The display routines set bolInbox and store each message's EntryID in the row
' Tag. The menu handlers later use both to fetch the message again from the matching store.
' Integration builds an Or-joined lookup over up to five configured email fields, attaches the
' saved .msg file to a new history for the matched contacts, and marks the email as processed.
Imports Act.Framework
Imports Act.Framework.Lookups
Imports Act.Framework.Histories
Imports System.IO
Imports Act.Framework.SupplementalFiles

Public Class frmIntegrateInbox
    ''' <summary>
    ''' True after the inbox was last listed, False after sent items. The Open, Delete, Integrate
    ''' and refresh handlers read it to pick the store ID and the routine to run. Its default is
    ''' False, so before either list is loaded those handlers treat rows as sent items.
    ''' </summary>
    Dim bolInbox As Boolean

    ''' <summary>
    ''' Returns the user to the main form before closing this one.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        frmMainInterface.BringToFront()
        frmMainInterface.Focus()
        Me.Close()
    End Sub

    Private Sub frmIntegrateInbox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SelectedIndex 1 is the Exchange connection, as the message text says. With Outlook
        ' running, the user is only warned.
        If frmMainInterface.ComboOutlookOrExchange.SelectedIndex = 1 Then
            If (Is_Outlook_Running() = True) Then
                MsgBox("Outlook cannot be open when selecting a folder on an Exchange server Connection. Exit Outlook and try again.")
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills ListEmails with inbox messages sent after the configured start date. Each message gets
    ''' one row with its received time, subject and sender SMTP address, and its EntryID is kept in
    ''' Tag for later lookups. Once the session has started, errors are handled through Err checks
    ''' instead of exceptions.
    ''' </summary>
    Public Sub Display_Inbox_Email_On_Screen()
        Dim gOutlookFolder As Redemption.RDOFolder
        Dim gOutlookItems As Redemption.RDOItems
        Dim iLoop As Integer
        Dim mailx As Redemption.RDOMail
        Dim lst As ListViewItem
        Dim strFolderEntryID As String
        Dim strStoreID As String

        ' Set before the session starts, so later actions treat rows as inbox messages even if
        ' loading fails.
        bolInbox = True

        ' The session settings come from frmMainInterface. On failure only a message is shown and
        ' the list is left as it is.
        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, _
                             frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, _
                             frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                                 "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                                 "    2- The Exchange Mailbox does not exist." & vbCrLf &
                                 "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                                 "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            ' These IDs, stored on the main form, identify the inbox folder and the store that
            ' holds it.
            strFolderEntryID = frmMainInterface.txtEmailInboxEntryID.Text
            strStoreID = frmMainInterface.txtEmailInboxStoreID.Text

            ' From here on, a runtime error skips the failing statement and leaves its number in
            ' Err for the checks below.
            On Error Resume Next

            ' A folder is located by its EntryID together with the StoreID of its store.
            gOutlookFolder = RDOSession.GetFolderFromID(strFolderEntryID, strStoreID)

            If Err.Number <> 0 Then
                MsgBox("Failed to retrieve emails from the inbox folder")
                Err.Clear()
            Else
                ' Restrict keeps only items whose SentOn is later than the start date. The date
                ' uses HH, a 24-hour clock, so 2:05 pm is written 14:05 and the filter carries no
                ' AM/PM text.
                gOutlookItems = gOutlookFolder.Items.Restrict("[SentOn] > '" & Format(frmMainInterface.dEmailIntegrationStartDate.Value, "yyyy-MM-dd HH:mm") & "'")

                ' Items are 1-based here, so the loop runs from 1 to Count.
                For iLoop = 1 To gOutlookItems.Count

                    ' Running On Error Resume Next again inside the loop resets Err at the start
                    ' of each pass. Without it, an error left from the previous message would make
                    ' the check below skip this one.
                    On Error Resume Next

                    ' An item that cannot be read as mail is skipped and gets no row.
                    mailx = gOutlookItems.Item(iLoop)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' The item text is the received time and becomes column 0; subject and
                        ' sender fill columns 1 and 2, and the copy menu item reads column 2 as
                        ' SubItems(2).
                        lst = ListEmails.Items.Add(mailx.ReceivedTime)
                        lst.SubItems.Add(mailx.Subject)
                        lst.SubItems.Add(Get_SMTP_Email_From_Address_From_Email(mailx))

                        ' The EntryID lets the open, delete and integrate handlers fetch this
                        ' exact message again from the inbox store.
                        lst.Tag = mailx.EntryID
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prefers the address entry's SMTP address and falls back to the raw Address when that throws.
    ''' If both throw it returns an empty string. Results are trimmed.
    ''' </summary>
    Public Function Get_SMTP_Address_From_Recipient(ByRef RDOMyRecipient As Redemption.RDORecipient) As String
        Try
            Get_SMTP_Address_From_Recipient = Trim(RDOMyRecipient.AddressEntry.SMTPAddress)
        Catch ex1 As Exception
            Err.Clear()
            Try
                Get_SMTP_Address_From_Recipient = Trim(RDOMyRecipient.Address)
            Catch ex2 As Exception
                Err.Clear()
                Return ""
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Mirrors the inbox listing for the sent-items folder, except that column 2 lists every
    ''' recipient's address joined by commas instead of the sender.
    ''' </summary>
    Public Sub Display_Send_ItemsOn_Screen()
        Dim gOutlookFolder As Redemption.RDOFolder
        Dim gOutlookItems As Redemption.RDOItems
        Dim iLoop As Integer
        Dim mailx As Redemption.RDOMail
        Dim lst As ListViewItem
        Dim strFolderEntryID As String
        Dim strStoreID As String
        Dim gOutlookRecipients As Redemption.RDORecipients
        Dim iLoopx As Integer
        Dim gRecipient As Redemption.RDORecipient

        ' Columns are zero-based, so index 2 is the third column, which holds the addresses.
        ListEmails.Columns.Item(2).Text = "Email To"

        ' Recorded before the session starts, so follow-up actions use the sent-items store ID.
        bolInbox = False

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, _
                             frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, _
                             frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                                 "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                                 "    2- The Exchange Mailbox does not exist." & vbCrLf &
                                 "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                                 "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            ' These IDs identify the sent-items folder and its store, which the open, delete and
            ' integrate handlers use for these rows.
            strFolderEntryID = frmMainInterface.txtEmailSentItemsEntryID.Text
            strStoreID = frmMainInterface.txtEmailSentItemsStoreID.Text

            On Error Resume Next

            gOutlookFolder = RDOSession.GetFolderFromID(strFolderEntryID, strStoreID)

            If Err.Number <> 0 Then
                MsgBox("Failed to retrieve emails from the send items folder")
                Err.Clear()
            Else
                ' Uses the same SentOn cutoff as the inbox listing.
                gOutlookItems = gOutlookFolder.Items.Restrict("[SentOn] > '" & Format(frmMainInterface.dEmailIntegrationStartDate.Value, "yyyy-MM-dd HH:mm") & "'")

                For iLoop = 1 To gOutlookItems.Count
                    Dim strOut As String
                    ' Reset to empty on every pass, so addresses don't carry over from the
                    ' previous message.
                    strOut = ""

                    ' Resets Err on each pass, as in the inbox loop.
                    On Error Resume Next

                    mailx = gOutlookItems.Item(iLoop)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        lst = ListEmails.Items.Add(mailx.ReceivedTime)
                        lst.SubItems.Add(mailx.Subject)
                        gOutlookRecipients = mailx.Recipients

                        ' Recipients are 1-based. For example, recipients resolving to a and b
                        ' give "a, b". While strOut is still empty, the next address is treated as
                        ' the first, so a leading recipient with no address leaves no stray comma.
                        For iLoopx = 1 To gOutlookRecipients.Count
                            If strOut.Length = 0 Then
                                gRecipient = gOutlookRecipients.Item(iLoopx)
                                strOut = Get_SMTP_Address_From_Recipient(gRecipient)
                            Else
                                gRecipient = gOutlookRecipients.Item(iLoopx)
                                strOut = strOut & ", " & Get_SMTP_Address_From_Recipient(gRecipient)
                            End If
                        Next iLoopx

                        lst.SubItems.Add(strOut)

                        lst.Tag = mailx.EntryID
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens up to five selected messages in their own windows. Each is fetched by the EntryID in
    ''' its Tag from the store that bolInbox points to.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        Dim iLoop As ListViewItem
        Dim mailx As Redemption.RDOMail
        Dim strEntryID As String

        ' Opening is refused for the Exchange connection (index 1) before any session is started.
        If frmMainInterface.ComboOutlookOrExchange.SelectedIndex = 1 Then
            MsgBox("Emails may only be opened when torvolio Sync is configured to access Outlook only.")
            Exit Sub
        End If

        ' Selecting more than five rows rejects the whole request rather than opening the first
        ' five.
        If ListEmails.SelectedItems.Count > 5 Then
            MsgBox("torvolio Sync will only open up to 5 emails. Reduce the number of emails selected.")
            Exit Sub
        End If

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, _
                             frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, _
                             frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                                 "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                                 "    2- The Exchange Mailbox does not exist." & vbCrLf &
                                 "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                                 "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            If bolInbox Then
                For Each iLoop In ListEmails.SelectedItems
                    ' Resetting Err on each pass means a message that cannot be found is skipped
                    ' without stopping the rest.
                    On Error Resume Next

                    strEntryID = iLoop.Tag

                    ' The store ID must match the folder the rows were loaded from, which bolInbox
                    ' records.
                    mailx = RDOSession.GetMessageFromID(strEntryID, frmMainInterface.txtEmailInboxStoreID.Text)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        mailx.Display()
                    End If
                Next
            Else
                For Each iLoop In ListEmails.SelectedItems
                    On Error Resume Next

                    strEntryID = iLoop.Tag

                    mailx = RDOSession.GetMessageFromID(strEntryID, frmMainInterface.txtEmailSentItemsStoreID.Text)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        mailx.Display()
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refresh: clears the rows and reloads whichever folder was shown last. The display routines
    ''' add rows without clearing, so this clear keeps rows from doubling.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListEmails.Items.Clear()

        If bolInbox Then
            Call Display_Inbox_Email_On_Screen()
        Else
            Call Display_Send_ItemsOn_Screen()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected messages from the mail store and removes their rows from the list.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        Dim mailx As Redemption.RDOMail
        Dim strEntryID As String
        Dim iLoop As Integer
        Dim lvi As ListViewItem

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, _
            frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, _
            frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                                 "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                                 "    2- The Exchange Mailbox does not exist." & vbCrLf &
                                 "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                                 "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            'To avoid the overrun of items, the delete occurs from the last to the first.
            For iLoop = ListEmails.SelectedItems.Count - 1 To 0 Step -1
                On Error Resume Next

                ' SelectedItems is zero-based, so index Count-1 is the last selected row.
                lvi = ListEmails.SelectedItems.Item(iLoop)
                strEntryID = lvi.Tag

                ' IIf evaluates both store-ID texts and returns the one for the folder shown last.
                mailx = RDOSession.GetMessageFromID(strEntryID, IIf(bolInbox, frmMainInterface.txtEmailInboxStoreID.Text, frmMainInterface.txtEmailSentItemsStoreID.Text))

                ' When the message cannot be found, its row is kept. Otherwise the message is
                ' deleted and its row removed, which also drops the row from SelectedItems.
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    mailx.Delete()
                    lvi.Remove()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Files the selected messages as histories in the ACT! database. Inbox rows go through
    ''' Integrate_The_Email_Into_The_ACT_Database and sent rows through
    ''' Integrate_Sent_Email_Into_The_ACT_Database.
    ''' </summary>
    Private Sub IntegrateWithACTToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IntegrateWithACTToolStripMenuItem.Click
        Dim gLoginRecord As Login_Record
        Dim iLoop As ListViewItem
        Dim mailx As Redemption.RDOMail
        Dim strEntryID As String


        ' First login to ACT!
        gLoginRecord = ACT_Login_With_Username_And_Password(frmMainInterface.txtUsernameLogin.Text, frmMainInterface.txtUsernameLogin.Text,
                                                            frmMainInterface.txtACTUserPassword.Text, frmMainInterface.txtDatabase.Text, False)

        ' The database login happens before the mail session; if it fails, nothing else is
        ' attempted.
        If gLoginRecord.bolLoginSuccess = False Then
            MsgBox("Failed to login to Database for user: " & frmMainInterface.txtUsernameLogin.Text & ". Exiting....")
            Exit Sub
        End If

        If Start_RDO_Session(frmMainInterface.txtOutlookProfile.Text, frmMainInterface.txtUserProfilePassword.Text, _
                             frmMainInterface.txtExchangeMailbox.Text, frmMainInterface.txtExchangeServerName.Text, _
                             frmMainInterface.txtExchangePassword.Text, frmMainInterface.ComboOutlookOrExchange.SelectedIndex) = False Then
            If frmMainInterface.ComboOutlookOrExchange.Text = "Outlook" Then
                MsgBox("Failed to Start Outlook. Either Outlook is not installed or your messaging libraries are not functioning. For more details on this error, refer to the processing log.")
            Else
                MsgBox("Failed to Start the Exchange Connector. This could be caused by one of the reasons below:" & vbCrLf &
                                 "    1- Your messaging (MAPI) libraries are not functioning." & vbCrLf &
                                 "    2- The Exchange Mailbox does not exist." & vbCrLf &
                                 "    3- You do not have permissions to access Exchange." & vbCrLf & vbCrLf &
                                 "Please use the test mechanism to ensure that you can successfully access the Exchange mailbox and then set all the correct permissions.")
            End If
        Else
            If bolInbox Then
                For Each iLoop In ListEmails.SelectedItems
                    On Error Resume Next

                    strEntryID = iLoop.Tag

                    mailx = RDOSession.GetMessageFromID(strEntryID, frmMainInterface.txtEmailInboxStoreID.Text)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' On success, column 3 of the row is set to Y. Senders with no match are
                        ' reported by the function's own message boxes.
                        If Integrate_The_Email_Into_The_ACT_Database(mailx) Then
                            iLoop.SubItems.Item(3).Text = "Y"
                        End If
                    End If
                Next

                ' Shown after the loop, whatever happened to each message.
                MsgBox("Inbox integration done. Please refresh the screen to see the latest matches.")
            Else
                For Each iLoop In ListEmails.SelectedItems
                    On Error Resume Next

                    strEntryID = iLoop.Tag

                    mailx = RDOSession.GetMessageFromID(strEntryID, frmMainInterface.txtEmailSentItemsStoreID.Text)

                    If Err.Number <> 0 Then
                        Err.Clear()
                    Else
                        ' The result is ignored; unmatched recipients are reported by the
                        ' function's own message.
                        Call Integrate_Sent_Email_Into_The_ACT_Database(mailx)
                    End If
                Next

                MsgBox("Sent Items integration done. Please refresh the screen to see the latest matches.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up contacts whose configured email fields equal the sender's SMTP address. When any
    ''' are found, it saves the message to a .msg file, attaches it to one new history for all of
    ''' them, marks the message processed and returns True. It returns False when no field is
    ''' configured, no contact matches, the lookup fails, or any step from history creation onward
    ''' throws.
    ''' </summary>
    Private Function Integrate_The_Email_Into_The_ACT_Database(ByRef gOutlookEmail As Redemption.RDOMail) As Boolean
        Dim iTotalNumberOfContactMatches As Integer
        Dim gACTLookupColumn1 As CriteriaColumn = Nothing
        Dim gACTLookupColumn2 As CriteriaColumn = Nothing
        Dim gACTLookupColumn3 As CriteriaColumn = Nothing
        Dim gACTLookupColumn4 As CriteriaColumn = Nothing
        Dim gACTLookupColumn5 As CriteriaColumn = Nothing
        Dim gContactMatches As Act.Framework.Contacts.ContactList
        Dim strAttachmentFileName As String
        Dim gHistory As Act.Framework.Histories.History
        Dim strOutlookSubject As String
        Dim strBody As String
        Dim gActBoxAttachment As Attachment
        Dim gHistoryType As HistoryType
        Dim iHistoryTypeNumber As Integer
        Dim gHistoryTypes() As HistoryType


        Integrate_The_Email_Into_The_ACT_Database = False
        iTotalNumberOfContactMatches = 0

        ' Each non-empty field ID on the main form adds one lookup column and raises the count by
        ' one. Create_ACT_Lookup_Criteria uses that count to decide how many columns to join.
        If Len(frmMainInterface.txtACTEMailFieldID1.Text) > 0 Then
            gACTLookupColumn1 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID1.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID2.Text) > 0 Then
            gACTLookupColumn2 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID2.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID3.Text) > 0 Then
            gACTLookupColumn3 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID3.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID4.Text) > 0 Then
            gACTLookupColumn4 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID4.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID5.Text) > 0 Then
            gACTLookupColumn5 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID5.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        Dim strParticipants(0) As Guid
        Dim strContact(0) As Guid
        Dim iNumberOfEmailsFoundForThisEmailAddress As Integer
        Dim iTotalNumberOfContactsMatchingTheACTDivision As Integer

        iNumberOfEmailsFoundForThisEmailAddress = 0
        ReDim strParticipants(0)
        iTotalNumberOfContactsMatchingTheACTDivision = 0

        Dim strEmailAddress As String = Get_SMTP_Email_From_Address_From_Email(gOutlookEmail)
        Dim gTempActLookupCriteria() As Act.Framework.Lookups.Criteria
        Dim strSenderName As String

        ' The on-behalf-of name is preferred when present; it is used only in the no-match
        ' message.
        strSenderName = gOutlookEmail.SentOnBehalfOfName
        If Len(strSenderName) = 0 Then
            strSenderName = gOutlookEmail.SenderName
        End If

        gTempActLookupCriteria = Create_ACT_Lookup_Criteria(strEmailAddress, iTotalNumberOfContactMatches, gACTLookupColumn1, gACTLookupColumn2, gACTLookupColumn3, gACTLookupColumn4, gACTLookupColumn5)

        ' Nothing here means zero or more than five columns, or a failure while building the
        ' criteria; the function then returns False.
        If gTempActLookupCriteria Is Nothing Then Exit Function

        On Error Resume Next

        ' Errors from the lookup or from GetContacts leave Err set and are handled by the check
        ' that follows.
        Dim LookupData As Act.Framework.Lookups.ContactLookup = ACTFM.Lookups.LookupContactsReplace(gTempActLookupCriteria, True, True)

        gContactMatches = LookupData.GetContacts(Nothing)

        If Err.Number <> 0 Then
            Err.Clear()
        Else
            If gContactMatches.Count = 0 Then
                ' A missing contact is reported for each message, and the function returns False.
                MsgBox("Email Name: " & strSenderName & ", Address: " & strEmailAddress & " not found.")
            Else
                'This stores all the attachments required.
                strAttachmentFileName = Working_Directory & "InboxEmail" & DatePart(DateInterval.Year, Now) & DatePart(DateInterval.Month, Now) _
                                        & DatePart(DateInterval.Day, Now) & DatePart(DateInterval.Hour, Now) & DatePart(DateInterval.Minute, Now) _
                                        & DatePart(DateInterval.Second, Now) & ".msg"
                ' The file name joins year, month, day, hour, minute and second with no separators
                ' or padding. The message is written there so it can be attached and then removed.
                gOutlookEmail.SaveAs(strAttachmentFileName)

                ' Create a history record.
                strBody = Nothing
                strOutlookSubject = gOutlookEmail.Subject
                strBody = gOutlookEmail.Body

                On Error Resume Next

                ' The named history type is tried first. If it is missing or the call throws, all
                ' types are scanned for HistoryTypeId 51 and the first hit is taken. If neither
                ' search finds one, gHistoryType stays Nothing.
                gHistoryType = ACTFM.Histories.GetHistoryType("E-mail Auto Attached")
                If gHistoryType Is Nothing Then
                    ' If there are multiple histories of the same name 
                    ' you can also compare the groupstring to be more precise. 
                    Err.Clear()
                    gHistoryTypes = ACTFM.Histories.GetHistoryTypes()
                    For iHistoryTypeNumber = 0 To UBound(gHistoryTypes)
                        If gHistoryTypes(iHistoryTypeNumber).HistoryTypeId = 51 Then
                            gHistoryType = gHistoryTypes(iHistoryTypeNumber)
                            Exit For
                        End If
                    Next
                End If

                'Add the attachment.
                gActBoxAttachment = ACTFM.SupplementalFileManager.CreateAttachment(AttachmentMate.NormalAttachment, strAttachmentFileName, strOutlookSubject, False)

                ' From here, any error jumps to Skip_Adding_History and the return value stays
                ' False.
                On Error GoTo Skip_Adding_History

                ' The received time is used as both the start and the end of the history, and all
                ' matched contacts share the one record.
                gHistory = ACTFM.Histories.CreateHistory(gContactMatches, Guid.Empty, gHistoryType, False, gOutlookEmail.ReceivedTime, _
                                                         gOutlookEmail.ReceivedTime, strOutlookSubject, strBody, gActBoxAttachment)
                gHistory.Update()

                ' Delete the attachment file.
                File.Delete(strAttachmentFileName)

                ' BillingInformation marks the message as handled. It is saved back to the store
                ' only after the history update succeeds.
                gOutlookEmail.BillingInformation = "Processed"
                gOutlookEmail.Save()

                Integrate_The_Email_Into_The_ACT_Database = True
            End If
        End If

        Exit Function

Skip_Adding_History:
    End Function

    ''' <summary>
    ''' Counterpart for sent items. Each recipient is looked up separately, every match is gathered
    ''' into one ID list, and a single history dated by SentOn is created for all of them. Returns
    ''' True only after the message is marked processed. When no recipient matches, it reports the
    ''' addresses tried and returns False.
    ''' </summary>
    Private Function Integrate_Sent_Email_Into_The_ACT_Database(ByRef gOutlookEmail As Redemption.RDOMail) As Boolean
        Dim iLoop As Integer
        Dim iTotalNumberOfContactMatches As Integer
        Dim gACTLookupColumn1 As CriteriaColumn = Nothing
        Dim gACTLookupColumn2 As CriteriaColumn = Nothing
        Dim gACTLookupColumn3 As CriteriaColumn = Nothing
        Dim gACTLookupColumn4 As CriteriaColumn = Nothing
        Dim gACTLookupColumn5 As CriteriaColumn = Nothing
        Dim gContactMatches As Act.Framework.Contacts.ContactList
        Dim strAttachmentFileName As String
        Dim gHistory As Act.Framework.Histories.History
        Dim strOutlookSubject As String
        Dim strBody As String
        Dim gActBoxAttachment As Attachment
        Dim gHistoryType As HistoryType
        Dim iHistoryTypeNumber As Integer
        Dim gHistoryTypes() As HistoryType

        Integrate_Sent_Email_Into_The_ACT_Database = False

        iTotalNumberOfContactMatches = 0

        If Len(frmMainInterface.txtACTEMailFieldID1.Text) > 0 Then
            gACTLookupColumn1 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID1.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID2.Text) > 0 Then
            gACTLookupColumn2 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID2.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID3.Text) > 0 Then
            gACTLookupColumn3 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID3.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID4.Text) > 0 Then
            gACTLookupColumn4 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID4.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        If Len(frmMainInterface.txtACTEMailFieldID5.Text) > 0 Then
            gACTLookupColumn5 = ACTFM.Lookups.GetCriteriaColumn(frmMainInterface.txtACTEMailFieldID5.Text, True)
            iTotalNumberOfContactMatches = iTotalNumberOfContactMatches + 1
        End If

        Dim strParticipants(0) As Guid
        Dim strContact(0) As Guid
        Dim iNumberOfEmailsFoundForThisEmailAddress As Integer
        Dim iTotalNumberOfContactsMatchingTheACTDivision As Integer

        iNumberOfEmailsFoundForThisEmailAddress = 0
        ReDim strParticipants(0)
        iTotalNumberOfContactsMatchingTheACTDivision = 0

        Dim gTempActLookupCriteria() As Act.Framework.Lookups.Criteria
        Dim gRecipients As Redemption.RDORecipients
        Dim gRecipient As Redemption.RDORecipient
        Dim strRecipientAddress As String
        Dim strMissingEmailAddress As String = ""

        iNumberOfEmailsFoundForThisEmailAddress = 0
        ' Starts the ID array with one slot. The array always keeps one slot more than the number
        ' of IDs collected.
        ReDim Preserve strParticipants(iNumberOfEmailsFoundForThisEmailAddress)

        On Error GoTo Skip_Adding_History

        gRecipients = gOutlookEmail.Recipients

        For Each gRecipient In gRecipients
            ' Inside the loop, Resume Next replaces the GoTo handler set above. It stays in force
            ' after the loop until the handler is set again before the history is created.
            On Error Resume Next

            ' The SMTP address is tried first and the raw Address on failure, the same order as
            ' Get_SMTP_Address_From_Recipient, but without trimming.
            strRecipientAddress = gRecipient.AddressEntry.SMTPAddress

            If Err.Number <> 0 Then
                ' Debug messages like this appear only when the debug flag is on.
                If DB_Level.iDebug_Interface Then MsgBox("Sent Emails: 1-0 : " & strRecipientAddress)
                Err.Clear()
                strRecipientAddress = gRecipient.Address
            End If

            If DB_Level.iDebug_Interface Then MsgBox("Sent Emails: 1-1 : " & strRecipientAddress)

            ' Every recipient is appended, matched or not, so the no-match message lists all
            ' addresses tried.
            strMissingEmailAddress = strMissingEmailAddress & " " & strRecipientAddress
            gTempActLookupCriteria = Create_ACT_Lookup_Criteria(strRecipientAddress, iTotalNumberOfContactMatches, gACTLookupColumn1, gACTLookupColumn2, gACTLookupColumn3, gACTLookupColumn4, gACTLookupColumn5)

            Dim LookupData As Act.Framework.Lookups.ContactLookup = ACTFM.Lookups.LookupContactsReplace(gTempActLookupCriteria, True, True)

            gContactMatches = LookupData.GetContacts(Nothing)

            If Err.Number <> 0 Then
                Err.Clear()
            Else
                If gContactMatches.Count = 0 Then
                    ' A recipient with no matching contact adds nothing to the list.
                    Continue For
                End If

                ' For example, with two matches the first pass grows the array to 2 slots and
                ' fills index 0. The second pass grows it to 3 and fills index 1, leaving index 2
                ' as Guid.Empty. A contact matched by two recipients is added twice.
                For iLoop = 0 To gContactMatches.Count - 1
                    iNumberOfEmailsFoundForThisEmailAddress = iNumberOfEmailsFoundForThisEmailAddress + 1
                    ReDim Preserve strParticipants(iNumberOfEmailsFoundForThisEmailAddress)
                    strParticipants(iNumberOfEmailsFoundForThisEmailAddress - 1) = gContactMatches(iLoop).ID
                Next
            End If
        Next

        ' No IDs across all recipients means there is nothing to attach the history to.
        If iNumberOfEmailsFoundForThisEmailAddress = 0 Then
            MsgBox("There is no match for email addresses: " & strMissingEmailAddress)
            Exit Function
        End If

        Dim gContactMatchesTotal As Act.Framework.Contacts.ContactList

        ' The collected IDs become one contact list, so a single history covers every matched
        ' recipient.
        gContactMatchesTotal = ACTFM.Contacts.GetContactsByID(Nothing, strParticipants)

        'This stores all the attachments required.
        strAttachmentFileName = Working_Directory & "SentItemsEmail" & DatePart(DateInterval.Year, Now) & DatePart(DateInterval.Month, Now) _
                                & DatePart(DateInterval.Day, Now) & DatePart(DateInterval.Hour, Now) & DatePart(DateInterval.Minute, Now) _
                                & DatePart(DateInterval.Second, Now) & ".msg"
        gOutlookEmail.SaveAs(strAttachmentFileName)

        ' Create a history record.
        strBody = Nothing
        strOutlookSubject = gOutlookEmail.Subject
        strBody = gOutlookEmail.Body

        On Error Resume Next

        ' Same lookup as the inbox path, with "E-mail Sent" as the name and HistoryTypeId 16 as
        ' the fallback.
        gHistoryType = ACTFM.Histories.GetHistoryType("E-mail Sent")
        If gHistoryType Is Nothing Then
            ' If there are multiple histories of the same name 
            ' you can also compare the groupstring to be more precise. 
            Err.Clear()
            gHistoryTypes = ACTFM.Histories.GetHistoryTypes()
            For iHistoryTypeNumber = 0 To UBound(gHistoryTypes)
                If gHistoryTypes(iHistoryTypeNumber).HistoryTypeId = 16 Then
                    gHistoryType = gHistoryTypes(iHistoryTypeNumber)
                    Exit For
                End If
            Next
        End If

        gActBoxAttachment = ACTFM.SupplementalFileManager.CreateAttachment(AttachmentMate.NormalAttachment, strAttachmentFileName, strOutlookSubject, False)

        ' Errors from history creation onward end the function with False.
        On Error GoTo Skip_Adding_History

        ' SentOn is used as both the start and the end of the history.
        gHistory = ACTFM.Histories.CreateHistory(gContactMatchesTotal, Guid.Empty, gHistoryType, False, _
                                                 gOutlookEmail.SentOn, gOutlookEmail.SentOn, strOutlookSubject, _
                                                 strBody, gActBoxAttachment)
        gHistory.Update()

        ' Delete the attachment file.
        File.Delete(strAttachmentFileName)

        ' Marked processed only after the history is stored.
        gOutlookEmail.BillingInformation = "Processed"
        gOutlookEmail.Save()
        Integrate_Sent_Email_Into_The_ACT_Database = True
        Exit Function

Skip_Adding_History:
    End Function

    ''' <summary>
    ''' Builds criteria that match a contact when any of the first TotalEmailDescriptors columns
    ''' equals the address. Every criterion except the last carries Or to join it to the next, and
    ''' the last carries None. For example, a count of 3 reads column1 = address Or column2 =
    ''' address Or column3 = address. A count of 0 or above 5 returns Nothing.
    ''' </summary>
    Function Create_ACT_Lookup_Criteria(ByVal strEmailAddress As String, ByVal TotalEmailDescriptors As Integer, _
                                        Optional ByRef LookupCriteriaColumn1 As Object = Nothing, _
                                        Optional ByRef LookupCriteriaColumn2 As Object = Nothing, _
                                        Optional ByRef LookupCriteriaColumn3 As Object = Nothing, _
                                        Optional ByRef LookupCriteriaColumn4 As Object = Nothing, _
                                        Optional ByRef LookupCriteriaColumn5 As Object = Nothing) As Act.Framework.Lookups.Criteria()
        ' Any error while building jumps to Return_Nothing, which sets Nothing and resumes at
        ' Exit_Criteria.
        On Error GoTo Return_Nothing

        ' The return value starts as Nothing, so the Case Else exit returns Nothing.
        Create_ACT_Lookup_Criteria = Nothing

        Select Case TotalEmailDescriptors
            Case 1
                Return {New Criteria(LogicalOperator.None, 0, 0, LookupCriteriaColumn1, OperatorEnum.Equals, strEmailAddress)}
            Case 2
                Return {New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, OperatorEnum.Equals, strEmailAddress),
                                        New Criteria(LogicalOperator.None, 0, 0, LookupCriteriaColumn2, OperatorEnum.Equals, strEmailAddress)}
            Case 3
                Return {New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, OperatorEnum.Equals, strEmailAddress),
                                                             New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, OperatorEnum.Equals, strEmailAddress),
                                                             New Criteria(LogicalOperator.None, 0, 0, LookupCriteriaColumn3, OperatorEnum.Equals, strEmailAddress)}
            Case 4
                Return {New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, OperatorEnum.Equals, strEmailAddress),
                                            New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, OperatorEnum.Equals, strEmailAddress),
                                            New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, OperatorEnum.Equals, strEmailAddress),
                                            New Criteria(LogicalOperator.None, 0, 0, LookupCriteriaColumn4, OperatorEnum.Equals, strEmailAddress)}
            Case 5
                Return {New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, OperatorEnum.Equals, strEmailAddress), _
                                                   New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, OperatorEnum.Equals, strEmailAddress), _
                                                   New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, OperatorEnum.Equals, strEmailAddress), _
                                                   New Criteria(LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, OperatorEnum.Equals, strEmailAddress), _
                                                   New Criteria(LogicalOperator.None, 0, 0, LookupCriteriaColumn5, OperatorEnum.Equals, strEmailAddress)}
            Case Else
                Exit Function
        End Select

Exit_Criteria:
        Exit Function

Return_Nothing:
        Create_ACT_Lookup_Criteria = Nothing
        Resume Exit_Criteria

    End Function

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

    End Sub

    ''' <summary>
    ''' Shows the EntryID stored in the Tag of the first selected row; with no selection nothing
    ''' happens.
    ''' </summary>
    Private Sub DisplayEntryIDToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayEntryIDToolStripMenuItem.Click
        If ListEmails.SelectedItems.Count = 0 Then Exit Sub

        MsgBox("EntryID = " & ListEmails.SelectedItems(0).Tag)
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click

        ' The clipboard is cleared first, so with no selection it is left empty. Otherwise column
        ' 2 of the first selected row is copied: the sender for inbox rows, or the recipients for
        ' sent rows.
        System.Windows.Forms.Clipboard.Clear()

        If ListEmails.SelectedItems.Count > 0 Then System.Windows.Forms.Clipboard.SetText(ListEmails.SelectedItems(0).SubItems(2).Text)

    End Sub

    Private Sub ListEmails_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListEmails.SelectedIndexChanged

    End Sub
End Class
