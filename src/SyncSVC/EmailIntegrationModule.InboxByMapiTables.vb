' Pulls inbox emails sent after a per-user start time into the CRM as contact histories, one
' Redemption mail item at a time, walking a restricted item view from its last position to its
' first. Each email first passes category, general-exclusion, subject-privacy and sensitivity
' filters. It then gathers lookup keys: the sender, optional recipients and subject-line
' addresses, or parsed field results. Each key is searched column by column for contacts, and a
' contact can be created when none exists. Matched emails get category markers, an optional saved
' .msg attachment, a history whose privacy follows user options, a log entry, a subject tag, a
' post-action and an optional contact field stamp. Errors either skip to the next email through
' SkipEmail or, once routed to exitModule, end the whole pass.
Imports System.Reflection
Imports Redemption
Imports Act.Framework
Imports Act.Framework.Contacts
Imports System.IO
Imports Act.Framework.SupplementalFiles
Imports Act.Framework.Utility
Imports System.Drawing.Printing
Imports Act.Framework.Histories
Imports Act.Framework.Lookups
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Partial Module EmailIntegrationModule

	''' <summary>
	''' iUserIndex selects this user's settings and statistics in User_Database_Settings; the folder
	''' supplies its name, its unfiltered count and the Items collection that is restricted below.
	''' </summary>
	Private Sub Integrate_Inbox_Folder_By_MAPI_Tables(ByRef RDOInbox_Folder As Redemption.RDOFolder, iUserIndex As Int32)

		' Restricted view of the folder's items; positions in it are 1-based and are read by index
		' from the highest down.
		Dim RDOInboxFolder_Items_Filtered As Redemption.RDOItems
		Dim RDOMail As Redemption.RDOMail
		Dim dDateField As Date
		Dim iCount As Int32
		Dim iTotalCount As Int32
		Dim strFromEmail As String = ""
		Dim strToEmail As String
		Dim strToEmailGuidBuffer() As Guid
		Dim iToEmailGuidBufferIndex As Int32
		Dim strNameCollector As String
		' cExceptionPosition is the current 1-based position in the restricted view;
		' cExceptionFound counts items visited so far and drives the progress output.
		Dim cExceptionPosition As Int32
		Dim cExceptionFound As Int32
		Dim bolLogicMixup As Boolean = False

		' Adds the folder's unfiltered item count, while iNumberOfInboxEmailsAnalyzed below adds
		' only the count that passes the SentOn restriction.
		GlobalVariables.User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmails += RDOInbox_Folder.Items.Count

		Dim bolCheckTags As Boolean = False


		strToEmail = ""

		If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 01")

		' Shifts the user's integration start date by iEmailIntegrationInboxOffset hours; for
		' example an offset of -3 moves the cutoff three hours earlier.
		Dim dInboxIntegrationStartOffset As Date = DateAdd(DateInterval.Hour, iEmailIntegrationInboxOffset, User_Database_Settings(iUserIndex).EmailIntegration.dEmailIntegrationStartDate)
		' Restrict keeps only items whose SentOn is strictly later than the cutoff, and the cutoff
		' is formatted to the minute, so any seconds in the start date play no part in the
		' comparison.
		RDOInboxFolder_Items_Filtered = RDOInbox_Folder.Items.Restrict("[SentOn] > '" & Format(dInboxIntegrationStartOffset, "yyyy-MM-dd HH:mm") & "'")

		If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 02")


		Dim strAccountNumberList As String

		Dim strMessageIDForLookup As String = ""


		Dim _Contact_List As Contacts.ContactList
		Dim _History_Contact As Contacts.Contact
		Dim oEmailLookup As Lookups.ContactLookup
		Dim bolContactEmailMatchExists As Boolean = False
		Dim bolPrematchFound As Boolean = False
		Dim bolFoundAccountData As Boolean = False
		Dim bolContactfirstNamePresent As Boolean = False
		Dim bolContactlastNamePresent As Boolean = False
		Dim bolContactfullNamePresent As Boolean = False
		Dim bolExclusionFound As Boolean = False
		Dim bolMaintainRematchEmailData As Boolean = False

		Dim bolFound_Matching_Name As Boolean = False
		Dim lngContactMatchIndex As Int32

		Dim strEmailSubjectLine As String

		Dim guidEmailContacts() As Guid
		Dim strFullEmailPathAndFilename As String
		Dim suppFile As SupplementalFiles.Attachment
		Dim shContactHistory As Histories.History

		' The count is taken once here; a VB For loop evaluates its bounds once, so reusing
		' iTotalCount later inside the loop does not change how many positions are visited.
		iTotalCount = RDOInboxFolder_Items_Filtered.Count

		If Current_Database_Settings.bolDebugUsernameEmail Then
			PCRM_Status_Handling_Module("Inbox Email Integration: Analyzing Folder " & RDOInbox_Folder.Name & "Total Items: " & RDOInbox_Folder.Items.Count & ", Only Selected: " & iTotalCount & " Emails in the Inbox...")
		End If

		User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsAnalyzed += iTotalCount

		If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox_Folder. 04")

		cExceptionFound = 0

		' Walks from the last position to the first, so a Delete or Move at the end of one
		' iteration removes an item already visited and leaves the positions of the items still to
		' come unchanged.
		For cExceptionPosition = iTotalCount To 1 Step -1

			If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 1")

			' Per-email flags are cleared here because the loop reuses the same locals for every
			' item.
			bolPrematchFound = False
			bolFoundAccountData = False
			bolContactfirstNamePresent = False
			bolContactlastNamePresent = False
			bolMaintainRematchEmailData = False
			bolContactfullNamePresent = False
			bolExclusionFound = False

			cExceptionFound += 1
			ReDim strToEmailGuidBuffer(0)
			iToEmailGuidBufferIndex = 0

			'-- 	added 2019-04-19 to cure Notified Only problem where this putput is not indicating any movement in the folder.
			If cExceptionFound Mod 10 = 0 Then
				' Every tenth item prints a running count without a newline and yields to the
				' message loop; items 10, 20 and 30 print "10...", "20..." and "30...".
				PCRM_Status_Handling_Module_NO_CRLF(cExceptionFound & "...")
				Application.DoEvents()

				' The stop request is checked only at these ten-item steps. No mail object is held
				' at this point, because the previous one was released at SkipEmail and the next
				' is fetched only below.
				If Stop_Processing_This_User() Then
					PCRM_Status_Handling_Module("Sync Aborted by User.")
					Application.DoEvents()
					GoTo exitSub
				End If
			End If

			If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 2")

			' Resume Next stays in force for the fetch and the filters below until another On
			' Error statement changes it, so a failing property read falls through to the next
			' line instead of stopping the pass.
			On Error Resume Next

			' Cleared first so a failed Item call leaves Nothing rather than a stale reference.
			RDOMail = Nothing
			RDOMail = RDOInboxFolder_Items_Filtered.Item(cExceptionPosition)

			If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 2a")

			' A failed fetch is reported and this position is skipped; the loop goes on with the
			' next lower position.
			If Err.Number <> 0 Then
				PCRM_Status_Handling_Module("Failed to retrieve Email. Error: " & Err.Description)
				Err.Clear()
				GoTo SkipEmail
			Else

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 2c")

				' 2021-01-01 to add new user setting to ignore emails that have no categories assigned
				If User_Database_Settings(iUserIndex).EmailIntegration.bolDoNotIntegrateIfCategoriesEmpty = True Then
					' Len treats a Nothing Categories value as length 0, so emails with no
					' categories at all are skipped while this option is on.
					If Len(RDOMail.Categories) = 0 Then
						PCRM_Status_Handling_Module("Empty Category. Categories set to ignore if empty. Skipping Email.")
						GoTo SkipEmail
					End If
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 2d")

				' 2022-07-11 to exclude emails that carry the configured category
				If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesExcludeFromIntegration = True Then
					If Len(RDOMail.Categories) > 0 Then
						' strEmailSubjectLine is reused as a scratch buffer for the categories
						' text here and in the category blocks below.
						strEmailSubjectLine = RDOMail.Categories
						strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)
						' IndexOf is a case-sensitive substring test, so the configured value also
						' matches inside a longer category name. An empty configured value matches
						' at position 0 and excludes every email that has categories.
						If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesExcludeFromIntegrationValue) <> -1 Then
							PCRM_Status_Handling_Module("Email Excluded from Integration from Categories Value. Skipping parsing.")
							GoTo SkipEmail
						End If
					End If     ' added for no categories assigned
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3")

				' EntryID is kept so Update_Non_Matched_Emails_Record_To_Matched can find this
				' email's record once a match is made.
				strMessageIDForLookup = RDOMail.EntryID

				'HERE is where we check for certain exclusions

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3a")

				' Emails caught by the general exclusion are logged under the sender's SMTP
				' address and, when exception categories are enabled, tagged before being released
				' and skipped.
				If Is_Inbox_Email_Excluded_By_General_Exclusion(RDOMail) Then
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3c")
					Add_Email_Action_To_Log(iUserIndex,
															Get_SMTP_Email_From_Address_From_Email(RDOMail),
															Email_Action_Taken.Excluded_By_General_Exclusion,
															True,
															RDOMail.SenderName,
															RDOMail.ReceivedTime,
															RDOMail.SentOn,
															RDOMail.Subject,
															RDOMail.EntryID,
															"")

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3d")
					' if desired, set the categories if user set up and set up
					If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then
						strEmailSubjectLine = RDOMail.Categories
						strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3e")

						' The category is added once: if its text already appears, nothing
						' changes. Otherwise it goes in front, so existing "Blue" becomes
						' "<category>, Blue" and an empty list becomes just "<category>". The same
						' prepend pattern recurs in most category blocks below.
						If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion) = -1 Then
							If Len(strEmailSubjectLine) > 0 Then
								RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion & ", " & strEmailSubjectLine
							Else
								RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeGeneralExclusion
							End If
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 3f")
							' Save writes the category change back to the store before the
							' reference is released.
							RDOMail.Save()
						End If
					End If

					' The reference is released and set to Nothing here, so the Nothing test at
					' SkipEmail does not release it a second time.
					If RDOMail IsNot Nothing Then
						Release_Com_Object(RDOMail)
					End If
					RDOMail = Nothing

					PCRM_Status_Handling_Module("Email Excluded by General Exclusion.")
					GoTo SkipEmail
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 4")

				' privacy
				If Len(User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString) > 0 Then

					' Subject and privacy string are both upper-cased, making the check
					' case-insensitive; a privacy string "private" matches the subject "RE:
					' PRIVATE notes".
					strEmailSubjectLine = UCase(RDOMail.Subject)
					Dim iPosition As Int32 = strEmailSubjectLine.IndexOf(UCase(User_Database_Settings(iUserIndex).EmailIntegration.strPrivacyString))

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5")

					If iPosition <> -1 Then


						Add_Email_Action_To_Log(iUserIndex,
																	Get_SMTP_Email_From_Address_From_Email(RDOMail),
																	Email_Action_Taken.Exclude_By_Private_Tag_On_Email_Subject,
																	True,
																	RDOMail.SenderName,
																	RDOMail.ReceivedTime,
																	RDOMail.SentOn,
																	RDOMail.Subject,
																	RDOMail.EntryID,
																	"")

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5a")
						If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

							strEmailSubjectLine = RDOMail.Categories
							strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)

							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5b")
							If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory) = -1 Then
								If Len(strEmailSubjectLine) > 0 Then
									RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory & ", " & strEmailSubjectLine
								Else
									RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserKeywordCategory
								End If
								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5c")
								RDOMail.Save()
								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5d")
							End If
						End If

						' added to avoid memory leak 2022-03-11
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 5e")
						If RDOMail IsNot Nothing Then
							Release_Com_Object(RDOMail)
						End If
						RDOMail = Nothing
						PCRM_Status_Handling_Module("Email Excluded due to privacy setting. Skipping parsing.")
						GoTo SkipEmail
					End If
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6")

				' user option to set iNBOX  setting not to integrate items marked Private from Outlook (as  can not 'cool security' outlook to even read these
				If RDOMail.Sensitivity = 2 Then		'private
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6a")
					' Private-sensitivity emails are dropped here only when
					' iPrivacyOfPrivateEmails is 2; values 0 and 1 carry on and later decide the
					' history's private flag.
					If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails = 2 Then

						Add_Email_Action_To_Log(iUserIndex,
																	Get_SMTP_Email_From_Address_From_Email(RDOMail),
																	Email_Action_Taken.Exclude_By_Privacy_Setting_To_Not_Integrate,
																	True,
																	RDOMail.SenderName,
																	RDOMail.ReceivedTime,
																	RDOMail.SentOn,
																	RDOMail.Subject,
																	RDOMail.EntryID,
																	"")
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6b")
						If User_Database_Settings(iUserIndex).EmailIntegration.bolExceptionCategoriesEnabled Then

							strEmailSubjectLine = RDOMail.Categories
							strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6c")
							If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory) = -1 Then
								If Len(strEmailSubjectLine) > 0 Then
									RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory & ", " & strEmailSubjectLine
								Else
									RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strExcludeUserPrivacyCategory
								End If
								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6d")
								RDOMail.Save()
								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6e")
							End If
						End If
						If RDOMail IsNot Nothing Then
							Release_Com_Object(RDOMail)
						End If
						RDOMail = Nothing

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6f")

						PCRM_Status_Handling_Module("Email Excluded due to Privacy Setting 2. Skipping parsing.")
						GoTo SkipEmail
					End If
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 6g")

				' Lookup keys for this email: SMTP addresses for the address strategies, parsed
				' field results for Account_Record_ID. iMaxEmailAddressesSIZE is the number of
				' keys the search loop visits.
				Dim strEmailAddressesToMatchOnForInbox() As String = Nothing
				Dim iMaxEmailAddressesSIZE As Int32 = 0

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7")

				If (User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy <> Inbox_Integration_Matching_Strategies.Account_Record_ID) Then

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7a")

					' strategy to match on email addresses
					On Error Resume Next

					strFromEmail = Get_SMTP_Email_From_Address_From_Email(RDOMail)

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7b")

					' An email whose sender address cannot be resolved is skipped without any log
					' entry.
					If Len(strFromEmail) = 0 Then	'don't want messages delivered to ACT or administrative crap
						GoTo SkipEmail
					End If

					' The sender is the first key, at index 0, under both address strategies.
					iMaxEmailAddressesSIZE = 1
					ReDim strEmailAddressesToMatchOnForInbox(0)
					strEmailAddressesToMatchOnForInbox(0) = strFromEmail

					'only integrate if true
					If User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrateRecipients Then

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7c")

						' this code is to handle multiple contacts to integrate with same email, either add multple entries into ACT! or find first one in the ACT! databases
						If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = Inbox_Integration_Matching_Strategies.Match_Email_Addresses_In_Fields Then

							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7e")

							' Recipients are added only under Match_Email_Addresses_In_Fields and
							' only with bolInboxIntegrateRecipients on. Each trimmed address is
							' compared case-insensitively with the keys already held. With sender
							' P and recipients p (P in another case) and Q, the keys become P and
							' Q.
							Dim RDORecipients As Redemption.RDORecipients = RDOMail.Recipients

							For Each RDORecipient As Redemption.RDORecipient In RDORecipients
								'Get full email address (Name, emailaddy)
								strToEmail = ""
								strToEmail = Get_SMTP_Address_From_Recipient(RDORecipient)

								' Recipients with no resolvable SMTP address are passed over.
								If Len(strToEmail) = 0 Then
									Continue For
								End If

								strToEmail = Trim(strToEmail)

								For iToEmailGuidBufferIndex = 0 To UBound(strEmailAddressesToMatchOnForInbox)
									If UCase(strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex)) = UCase(strToEmail) Then
										GoTo FoundEmailAlready
									End If
								Next

								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7f")

								' Grows the array by exactly one, so in this branch
								' iMaxEmailAddressesSIZE equals the element count.
								iMaxEmailAddressesSIZE += 1
								ReDim Preserve strEmailAddressesToMatchOnForInbox(iMaxEmailAddressesSIZE - 1)
								strEmailAddressesToMatchOnForInbox(iMaxEmailAddressesSIZE - 1) = strToEmail

FoundEmailAlready:
							Next
						End If
					End If 'only integrate if true

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 7g")
					' this block of code is to handle subject line matches
					If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = Inbox_Integration_Matching_Strategies.Match_Email_Address_On_Subject_Line Then
						strEmailSubjectLine = RDOMail.Subject
						' Both delimiters must be set; if either is empty the subject parse is
						' skipped and matching goes on with the keys collected so far.
						If (Len(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin) = 0) Or (Len(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchEnd) = 0) Then
							PCRM_Status_Handling_Module("WARNING: Email Integration 121: Subject Line Email Address Delimiters are empty. Subject Line Parse not done.")
							GoTo EmailIntegrateComboBoxInboxParseMatchName
						End If

						Dim strTheAddresses() As String = Nothing

						' The return value is the highest filled index of strTheAddresses, with -1
						' meaning none; a return of 1 means addresses at indexes 0 and 1.
						Dim iReturnVal As Int32 = Parse_Subject_Line_For_Embedded_Codes(iUserIndex, strEmailSubjectLine, strTheAddresses)
						Dim I As Int32

						If iReturnVal > -1 Then
							For I = 0 To iReturnVal

								strToEmail = strTheAddresses(I)

								If strToEmail.Length > 0 Then
									' bolPrematchFound records that the subject supplied at least
									' one non-empty address; it later decides which categories the
									' subject-line strategy applies.
									bolPrematchFound = True
									iMaxEmailAddressesSIZE += 1
									' This resize leaves one slot more than the count. With the
									' sender at index 0 and the count now 2, the bounds become 0
									' to 2, the new address goes to index 1 and index 2 stays
									' Nothing. The next addition overwrites that slot, and the
									' search loop stops at count - 1.
									ReDim Preserve strEmailAddressesToMatchOnForInbox(0 To iMaxEmailAddressesSIZE)
									strEmailAddressesToMatchOnForInbox(iMaxEmailAddressesSIZE - 1) = strToEmail
								End If

							Next

						End If		' end of locate any email addresses in the subject line

					End If ' are we trying to match on the subject line for email address?

				Else
					'this is block is for parsing from name or torvolio_ID
					'-------------------------------------------------
					Dim cLoop As Int32 = UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)

					Dim iLoop As Int32

					For iLoop = 0 To cLoop

						If User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iLoop).bolIsSearchField Then
							If Len(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iLoop).strResult) > 0 Then

								bolFoundAccountData = True
								iMaxEmailAddressesSIZE += 1

								ReDim Preserve strEmailAddressesToMatchOnForInbox(0 To iMaxEmailAddressesSIZE)
								strEmailAddressesToMatchOnForInbox(iMaxEmailAddressesSIZE - 1) = User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(iLoop).strResult

							End If
						End If
					Next

				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 8")
EmailIntegrateComboBoxInboxParseMatchName:

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9")

				' guidEmailContacts collects the IDs of matched or created contacts and
				' strNameCollector the keys that matched; both are rebuilt for each email.
				guidEmailContacts = Nothing
				strNameCollector = ""

				' One pass per lookup key. Each pass ends at SearchinNext, which either logs the
				' key as Match_Not_Found or updates its status to Integrated.
				For iToEmailGuidBufferIndex = 0 To iMaxEmailAddressesSIZE - 1

					_Contact_List = Nothing
					lngContactMatchIndex = 0
					bolFound_Matching_Name = False
					strAccountNumberList = ""

					' Nothing keys jump to SearchinNext and produce no log entry there;
					' whitespace-only keys also jump but still have a length, so they are logged
					' as Match_Not_Found.
					If strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex) Is Nothing Then
						GoTo SearchinNext
					End If

					If Len(Trim(strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex))) = 0 Then
						GoTo SearchinNext
					End If

					' assume no email
					bolContactEmailMatchExists = False

					'find out if there are any matches at all on any of the 6 fields to prevent
					For iCount = 1 To TotalEmailDescriptors

						If Current_Database_Settings.bolDebugUsernameEmail Then
							PCRM_Status_Handling_Module("Integrate Inbox Folder. Looking for contact by email address: " & strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex))
						End If

						' Each iCount builds criteria for one email column only, so a key is
						' searched column by column; a contact found through several columns is
						' appended to guidEmailContacts once per column.
						Lookup_Email_General_Criteria = Create_ACT_Lookup_Criteria_For_One_Column_Only(
							strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex),
							iCount)

						On Error Resume Next

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9a")

						' With contact creation enabled, this first lookup only decides
						' bolContactEmailMatchExists. That flag is set nowhere else, so with
						' creation off it stays False and the creation step below is off too.
						If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailContactCreateIfNotFound = True Then
							oEmailLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)

							_Contact_List = oEmailLookup.GetContacts(Nothing)
							' After a failed lookup the error is cleared and handling switches to
							' exitModule, so the next runtime error ends the whole folder pass
							' until another On Error statement resets the mode.
							If Err.Number <> 0 Then
								Err.Clear()
								On Error GoTo exitModule
							End If

							If _Contact_List.Count > 0 Then
								bolContactEmailMatchExists = True
							End If
						End If

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9b")

						' if we can't find one, let's back off the name verification and try again, to see if we can find anyway
						If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
							' iIntegreateUserOption = 1 passes False as the last lookup argument;
							' every other value passes True.
							oEmailLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
						Else
							oEmailLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
						End If

						If Err.Number <> 0 Then
							Err.Clear()
							On Error GoTo exitModule
						Else
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9c")
							On Error GoTo exitModule

							_Contact_List = oEmailLookup.GetContacts(Nothing)

							If Err.Number <> 0 Then
								Err.Clear()
								On Error GoTo exitModule
							Else
								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9d")

								' Only for the first column, and only when it returned nobody, the
								' key is retried against the secondary-contact email criteria; a
								' failure or a Nothing lookup there moves on to the next column.
								If iCount = 1 Then
									If _Contact_List.Count = 0 Then

										Lookup_Email_General_Criteria = New Act.Framework.Lookups.Criteria() {
											New Act.Framework.Lookups.Criteria(
												LogicalOperator.And,
												0,
												0,
												LookupEmailCriteriaSecondaryContact,
												OperatorEnum.Equals,
												strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex))
										}

										On Error Resume Next
										If User_Database_Settings(iUserIndex).EmailIntegration.iIntegreateUserOption = 1 Then
											oEmailLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, False)
										Else
											oEmailLookup = ACTFM.Lookups.LookupContactsReplace(Lookup_Email_General_Criteria, True, True)
										End If
										If Err.Number <> 0 Then
											Err.Clear()
											On Error GoTo exitModule
											Continue For
										End If
										If oEmailLookup Is Nothing Then
											Continue For
										End If
										_Contact_List = oEmailLookup.GetContacts(Nothing)
										If Err.Number <> 0 Then
											Err.Clear()
											On Error GoTo exitModule
											Continue For
										End If
									End If
								End If 'iCount 1

								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9e")

								' A column that returns no contacts moves on to the next column.
								If _Contact_List.Count = 0 Then
									Continue For
								End If

								' added 2019-04-19 to look for null error condition between customer on-line 2 
								On Error GoTo exitModule

								If _Contact_List.Count > 0 Then

									If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9f")

									lngContactMatchIndex = 0

									' Walks every contact returned for this column. NoMoreCheck
									' advances the index, so a rejected contact does not end the
									' walk.
									Do While lngContactMatchIndex < _Contact_List.Count

										Dim _Contact As Contacts.Contact = Nothing

										On Error Resume Next
										' An indexer error ends the current contact through
										' NoMoreCheck, which still increments the index.
										_Contact = _Contact_List(lngContactMatchIndex)

										If Err.Number <> 0 Then
											Err.Clear()
											GoTo NoMoreCheck
										End If

										If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9g")

										' Contact-level include/exclude rules apply only when
										' either option is on; a contact that fails them is logged
										' as Bypassed_Already_Integrated_By_Tag and is not added.
										If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration Or
											User_Database_Settings(iUserIndex).EmailIntegration.bolEmailIncludeIntegration Then
											If Check_Email_Integration_Exclusions_For_This_Contact(_Contact, iUserIndex) = False Then
												Add_Email_Action_To_Log(iUserIndex,
															Get_SMTP_Email_From_Address_From_Email(RDOMail),
															Email_Action_Taken.Bypassed_Already_Integrated_By_Tag,
															True,
															RDOMail.SenderName,
															RDOMail.ReceivedTime,
															RDOMail.SentOn,
															RDOMail.Subject,
															RDOMail.EntryID,
															"")
												GoTo NoMoreCheck
											End If

										End If

										If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9h")

										If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = Inbox_Integration_Matching_Strategies.Account_Record_ID Then
											If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 9i")

											' With name verification on, parsed names come from
											' Parsing_Fields. A FULLNAME field is split into first
											' and last and ends the scan. Separate LASTNAME and
											' FIRSTNAME fields are taken as found, and a later
											' field of the same kind overwrites an earlier one.
											If User_Database_Settings(iUserIndex).EmailIntegration.bolParseOnlyMatchWhenNamesAndEmailAddressMatch Then

												'get full criteria for this email line in ParseFields
												Dim cExceptionPosition2 As Int32 = 0
												Dim strFieldDataBuffer As String = ""
												Dim strACTFieldIDBuffer As String = ""

												If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120004")
												' loop through parsing fields and extract contact, lastname and firstname data
												For cExceptionPosition2 = 0 To UBound(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)

													Select Case User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(cExceptionPosition2).strACTFieldID
														Case "TBL_CONTACT.LASTNAME"
															strACTFieldIDBuffer = UCase(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(cExceptionPosition2).strResult)

														Case "TBL_CONTACT.FIRSTNAME"
															strFieldDataBuffer = UCase(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(cExceptionPosition2).strResult)

														Case "TBL_CONTACT.FULLNAME"
															strFieldDataBuffer = UCase(Get_Firstname(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(cExceptionPosition2).strResult))
															strACTFieldIDBuffer = UCase(Get_Lastname(User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields(cExceptionPosition2).strResult))
															Exit For

													End Select

												Next cExceptionPosition2

												' The contact is dropped only when both names differ
												' from the parsed values. With parsed first F and
												' last L, a contact whose last name is L is kept
												' even if its first name differs.
												If (UCase(Check_For_Null_String(_Contact.FirstName)) <> strFieldDataBuffer And UCase(Check_For_Null_String(_Contact.LastName)) <> strACTFieldIDBuffer) Then
													' FirstName and LastName do not match against contact data from ACT. Next Contact
													GoTo NoMoreCheck
												End If
											End If
										End If

										If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120005")

										' Grows the ID list by one per accepted contact, starting
										' with a single slot when the list is still Nothing.
										If guidEmailContacts Is Nothing Then
											ReDim guidEmailContacts(0)
										Else
											ReDim Preserve guidEmailContacts(0 To UBound(guidEmailContacts) + 1)
										End If

										If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120006")


										guidEmailContacts(UBound(guidEmailContacts)) = _Contact.ID		'ID is Guid in ACT 2008 and forward
										bolFound_Matching_Name = True
										strAccountNumberList = Contact_Or_Company(_Contact)
										' Each matched contact prepends its lookup address, separated
										' by ", ", unless it is already listed. Matches on addresses A
										' and then B give "B, A".
										' The result is what the Integrated log entry records.
										If InStr(", " & strNameCollector & ", ", ", " & strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex) & ", ") = 0 Then
											If Len(strNameCollector) = 0 Then
												strNameCollector = strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex)
											Else
												strNameCollector = strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex) & ", " & strNameCollector
											End If
										End If
NoMoreCheck:
										lngContactMatchIndex += 1

										_Contact = Nothing
									Loop		'end of DO condition
								End If		'end of error catch condition
							End If
						End If

					Next iCount		' end of looking through the four potential email fields in ACT!

					'
					'	none found if we get to this point
					'
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 10a")

					' A match from the create-mode pre-lookup means no contact is created for this
					' key.
					If bolContactEmailMatchExists Then
						GoTo SearchinNext
					End If

					' A contact is created from the email only under
					' Match_Email_Addresses_In_Fields with creation enabled, and its ID is
					' appended only when the save flag comes back True. bolFound_Matching_Name
					' stays False here, so the key is still logged as Match_Not_Found at
					' SearchinNext.
					If User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy = Inbox_Integration_Matching_Strategies.Match_Email_Addresses_In_Fields Then
						If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailContactCreateIfNotFound = True Then
							Dim ssaveContact As Boolean = False
							Dim tmpguid As Guid = Create_New_Contact_From_Email(RDOMail, strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex), iUserIndex, ssaveContact)
							If ssaveContact = False Then
								GoTo SearchinNext
							End If
							If guidEmailContacts Is Nothing Then
								ReDim guidEmailContacts(0)
							Else
								ReDim Preserve guidEmailContacts(0 To UBound(guidEmailContacts) + 1)
							End If
							guidEmailContacts(UBound(guidEmailContacts)) = tmpguid
						End If
					End If
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 11a")

SearchinNext:
					'
					' let's add it here
					If bolFound_Matching_Name = False Then
						If Len(strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex)) > 0 Then
							Add_Email_Action_To_Log(iUserIndex,
														strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex),
														Email_Action_Taken.Match_Not_Found,
														True,
														RDOMail.SenderName,
														RDOMail.ReceivedTime,
														RDOMail.SentOn,
														RDOMail.Subject,
														RDOMail.EntryID,
														"")
						End If
					Else
						If Len(strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex)) > 0 Then
							Update_Email_Status_DB(iUserIndex,
																RDOMail.EntryID,
																strEmailAddressesToMatchOnForInbox(iToEmailGuidBufferIndex),
																Email_Action_Taken.Integrated,
																True,
																RDOMail.ReceivedTime,
																RDOMail.SentOn,
																RDOMail.Subject,
																"")
						End If
					End If

				Next iToEmailGuidBufferIndex			' end of OUTER FOR/NEXT LOOP FOR SAME FROM EMAIL BUT MULTIPLE TO EMAIL ADDRESSES

				'------------------------------------------------------------

				'vvvv
				' do contact search by first and lat name if not found
				'vvvv
				If guidEmailContacts Is Nothing Then
					' The first-and-last-name search runs only when no key produced any contact
					' ID; it receives guidEmailContacts together with the parsing fields.
					If User_Database_Settings(iUserIndex).EmailIntegration.bolParseSearchByFirstAndLast Then
						Search_Database_By_First_And_Last_Names(iUserIndex, guidEmailContacts, User_Database_Settings(iUserIndex).EmailIntegration.Parsing_Fields)
					End If
				End If

				' have to set up an error trap here
				'		it turns out that we would sometimes want to integrate the Primary contact by email address
				'		the purpose line above is that a firstname lastname combo is found with the email address
				'		there is something crazy that happens here, where a specific email does not exist in 
				'		the email fields, so we created new records automatically.
				On Error Resume Next
				' iTotalCount is reused as the upper bound of the ID list: -1 when empty, 0 for
				' one ID, 2 for three. The outer For keeps its original bounds.
				If guidEmailContacts Is Nothing Then
					iTotalCount = -1
				Else
					iTotalCount = guidEmailContacts.GetUpperBound(0)
				End If

				If Err.Number <> 0 Then
					Err.Clear()
					On Error GoTo exitModule
				End If

				If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 11b")

				'	if Total number to check is Zero, let's bailout.
				'		Note: Wrapping of the Email Integration Ends HERE in 6.00.39
				bolLogicMixup = False
				_History_Contact = Nothing
				'	this is to check to see if we found a Contact before this
				'	_Contact has to be NOTHING for logic to work below.

				' new logic to extract contact record here
				' seems like contact extract, primary to secondary was not always working
				If iTotalCount < 0 Then
					' No contact: when enabled, the unmatched category is prepended, and the mail
					' is released. Control then falls through to SkipEmail for this position.
					If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
						strEmailSubjectLine = RDOMail.Categories
						strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)
						If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) = -1 Then

							If Len(strEmailSubjectLine) > 0 Then
								RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory & ", " & strEmailSubjectLine
							Else
								RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
							End If
							RDOMail.Save()
						End If
					End If		'	If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then

					If RDOMail IsNot Nothing Then
						Release_Com_Object(RDOMail)
					End If
					RDOMail = Nothing

				Else   ' if we are here, we found something, let's integrate it

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120020")

					' RETURN RECORD IN THE CONTACTS
					_Contact_List = ACTFM.Contacts.GetContactsByID(Nothing, guidEmailContacts)

					' resolves first problem now. extracts the 1..n records from the Contact, builds an array and 
					' pushes back into the DB for processing...

					If Err.Number <> 0 Then
						' If loading the contacts by ID fails, this email skips all category,
						' history and post-action steps through SearchingNext.
						Err.Clear()
						GoTo SearchingNext
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120021")

					' Category marking depends on the matching strategy; for the two address
					' strategies the non-matched record for this EntryID is then flipped to
					' matched.
					Select Case User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy

						Case Inbox_Integration_Matching_Strategies.Match_Email_Addresses_In_Fields

							If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
								strEmailSubjectLine = RDOMail.Categories
								strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)

								If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
									If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
										' When the unmatched category U is present it is replaced
										' in place by the email-match category M, so "U, Blue"
										' becomes "M, Blue"; otherwise M is prepended if it is
										' absent.
										strEmailSubjectLine = Replace(strEmailSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
										RDOMail.Categories = strEmailSubjectLine
										RDOMail.Save()
										If Err.Number <> 0 Then
											Err.Clear()
										End If
									Else
										If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
											If Len(strEmailSubjectLine) > 0 Then
												RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
											Else
												RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
											End If
											RDOMail.Save()
											If Err.Number <> 0 Then
												Err.Clear()
											End If
										End If
									End If
								Else
									If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
										If Len(strEmailSubjectLine) > 0 Then
											RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
										Else
											RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
										End If
										RDOMail.Save()
										If Err.Number <> 0 Then
											Err.Clear()
										End If
									End If
								End If
							End If
							Update_Non_Matched_Emails_Record_To_Matched(iUserIndex, strMessageIDForLookup)

						Case Inbox_Integration_Matching_Strategies.Match_Email_Address_On_Subject_Line

							strEmailSubjectLine = RDOMail.Categories
							strEmailSubjectLine = Check_For_Null_String(strEmailSubjectLine)

							If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch Then

								' With a subject-line prematch and both flags on, both the
								' email-match category M and the subject-line category S are
								' added. "Blue" becomes "M, S, Blue", and an existing unmatched
								' category U is replaced by "M, S". Without a prematch only M is
								' handled, as in the address strategy.
								If bolPrematchFound = True Then
									If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch Then
										If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then

											If strEmailSubjectLine.Length > 0 Then

												If Len(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) > 0 AndAlso strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
													strEmailSubjectLine = Replace(strEmailSubjectLine,
																										User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory,
																										User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch)
													RDOMail.Categories = strEmailSubjectLine
												Else
													If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
														If strEmailSubjectLine.Length > 0 Then
															RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch & ", " & strEmailSubjectLine
														Else
															RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch
														End If

														RDOMail.Save()
														If Err.Number <> 0 Then
															Err.Clear()
														End If
													End If
												End If
											Else
												' An empty category list is assigned directly here;
												' the Save after this block writes it.
												RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch
											End If
										End If
									Else
										If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
											If strEmailSubjectLine.Length > 0 Then
												If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
													If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then

														strEmailSubjectLine = Replace(strEmailSubjectLine,
																												User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory,
																												User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
														RDOMail.Categories = strEmailSubjectLine
													Else
														If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then

															If strEmailSubjectLine.Length > 0 Then
																RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
															Else
																RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
															End If
															RDOMail.Save()
															If Err.Number <> 0 Then
																Err.Clear()
															End If

														End If
													End If
												Else
													If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then

														If strEmailSubjectLine.Length > 0 Then
															RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
														Else
															RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
														End If
														RDOMail.Save()
														If Err.Number <> 0 Then
															Err.Clear()
														End If

													End If
												End If

											Else
												RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
											End If
										End If
									End If
								Else
									If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then
										If strEmailSubjectLine.Length > 0 Then
											If Len(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) > 0 AndAlso strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
												strEmailSubjectLine = Replace(strEmailSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
												RDOMail.Categories = strEmailSubjectLine
											Else
												If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
													If strEmailSubjectLine.Length > 0 Then
														RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
													Else
														RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
													End If
													RDOMail.Save()
													If Err.Number <> 0 Then
														Err.Clear()
													End If
												End If
											End If
										Else
											RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
										End If
									End If
								End If

								' This Save also covers the branches above that assign Categories
								' without saving.
								RDOMail.Save()
								If Err.Number <> 0 Then
									Err.Clear()
								End If
							Else
								' With subject-line categories off, the email-match category is
								' applied the same way as under the address strategy.
								If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then

									If strEmailSubjectLine.Length > 0 Then

										If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
											If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory) <> -1 Then
												strEmailSubjectLine = Replace(strEmailSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch)
												RDOMail.Categories = strEmailSubjectLine
											Else
												If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
													If strEmailSubjectLine.Length > 0 Then
														RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
													Else
														RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
													End If
													RDOMail.Save()
													If Err.Number <> 0 Then
														Err.Clear()
													End If
												End If
											End If
										Else
											If strEmailSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) = -1 Then
												If strEmailSubjectLine.Length > 0 Then
													RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & strEmailSubjectLine
												Else
													RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
												End If
												RDOMail.Save()
												If Err.Number <> 0 Then
													Err.Clear()
												End If
											End If
										End If
									Else
										RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch
										RDOMail.Save()
										If Err.Number <> 0 Then
											Err.Clear()
										End If
									End If
								End If
							End If

							Update_Non_Matched_Emails_Record_To_Matched(iUserIndex, strMessageIDForLookup)

						Case Inbox_Integration_Matching_Strategies.Account_Record_ID

							'test for duplicate parsing: begin
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120022")
							' For Account_Record_ID, the duplicate option decides what follows the
							' match.
							Select Case User_Database_Settings(iUserIndex).EmailIntegration.iDuplicateOptions

								Case Parse_Options_For_Multiple_Records.Integrate_Only_The_First_Records_Of_Found
									' Within this Select, only this option updates contact fields
									' from the parsed data. The categories are then replaced
									' wholesale by Create_Categories_String rather than prepended.
									bolMaintainRematchEmailData = True
									Update_Contact_To_ACT_Using_Fields_Parsed(iUserIndex, _Contact_List)

									If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesEmailAddressMatch Then

										'now add Category to Email

										Dim strEmailCategory As String = ""

										strEmailCategory = Create_Categories_String(iUserIndex, 
																																False, 
																																True, 
																																False, 
																																False, 
																																True, 
																																User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, 
																																False)		'2019-06-06 added false for new parameter
										On Error Resume Next
										RDOMail.Categories = strEmailCategory
										RDOMail.Save()
										If Err.Number <> 0 Then
											Err.Clear()
										End If
									End If

								Case Parse_Options_For_Multiple_Records.Integrate_Only_Matched_Subject_Line_Email
									If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch Then
										strEmailSubjectLine = ""
										strEmailSubjectLine = Create_Categories_String(iUserIndex, 
																																	False, 
																																	True, 
																																	True, 
																																	False, 
																																	False, 
																																	User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, 
																																	False)		'2019-06-06 added false for new parameter
										On Error Resume Next
										RDOMail.Categories = strEmailSubjectLine
										RDOMail.Save()
										If Err.Number <> 0 Then
											Err.Clear()
										End If
									End If

									' should only have to nix this for the errors I have been getting in ACT! but suspect there is another reason for this happening
									' Sometime the email is placed in multiple folders, so you wind up with multiple copies of the GUID.
									' Not sure if ACT does not like this.  Will leave for now, but consider commenting this back and see what happens
									On Error GoTo SkipEmail
									' This option sets categories and then skips at SkipEmail, so
									' it produces no history, log entry, subject tag, post-action
									' or field stamp.
									GoTo SkipEmail

								Case Parse_Options_For_Multiple_Records.Integrate_Only_Email_Matches_To_Form_Parsed_Data
									If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120023")

									If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesFormParseMatch Then
										strEmailSubjectLine = ""
										strEmailSubjectLine = Create_Categories_String(iUserIndex, 
																																	False, 
																																	True, 
																																	False, 
																																	False, 
																																	False, 
																																	User_Database_Settings(iUserIndex).EmailIntegration.bolFormNewContactScheduleActivity, 
																																	False)		'2019-06-06 added false for new parameter
										On Error Resume Next
										RDOMail.Categories = strEmailSubjectLine
										RDOMail.Save()

										If Err.Number <> 0 Then
											Err.Clear()
										End If
									End If
									If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120024")

							End Select


					End Select


					If bolLogicMixup = False Then
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120030")
						' An empty contact list replaces the whole categories string with the
						' unmatched category, unlike the prepend used elsewhere, and skips the
						' history steps.
						If _Contact_List.Count = 0 Then
							PCRM_Status_Handling_Module("No contact found with Matching Emails Addresses for: " & strFromEmail)
							If User_Database_Settings(iUserIndex).EmailIntegration.bolUnmatchedCategoriesEnabled Then
								If RDOMail.Categories <> User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory Then
									RDOMail.Categories = User_Database_Settings(iUserIndex).EmailIntegration.strUnmatchedCategory
									RDOMail.Save()
								End If
							End If
							If RDOMail IsNot Nothing Then
								Release_Com_Object(RDOMail)
							End If
							RDOMail = Nothing
							' Released here, so SkipEmail later finds Nothing.
							GoTo SearchingNext
						End If

						'	We will do a debug string here to list the number of matches
						Dim strCompanyContact As String = ""
						Dim strToEmailDebug As String = ""

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 120031")
						' Debug-only summary: keys joined by ", " and matched contacts' full names
						' joined by ",".
						If UBound(strEmailAddressesToMatchOnForInbox) > 0 Then
							For iCount = 0 To UBound(strEmailAddressesToMatchOnForInbox)
								If strToEmailDebug.Length = 0 Then
									strToEmailDebug = strEmailAddressesToMatchOnForInbox(iCount)
								Else
									strToEmailDebug = strToEmailDebug & ", " & strEmailAddressesToMatchOnForInbox(iCount)
								End If
							Next
						Else
							strToEmailDebug = strEmailAddressesToMatchOnForInbox(0)
						End If

						For iCount = 0 To _Contact_List.Count - 1

							If Len(strCompanyContact) = 0 Then
								strCompanyContact = _Contact_List(iCount).FullName
							Else
								strCompanyContact = strCompanyContact & "," & _Contact_List(iCount).FullName
							End If

						Next

						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Contacts matching email address:" & strToEmailDebug & ", " & strCompanyContact)
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 12")
					strEmailSubjectLine = RDOMail.Subject
					' The cleaned subject becomes the history's subject and the quoted attachment
					' description; RDOMail.Subject is not changed here.
					strEmailSubjectLine = Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(strEmailSubjectLine, iUserIndex)
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13")
					bolCheckTags = False
					If bolLogicMixup = False Then
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13a")
						' When these contacts already hold an email history for this message, no
						' new history is made. The integrated tag is added to the subject on the
						' configured side if it is missing. The email is saved only when the
						' subject changed, and then skipped.
						If Is_There_Is_A_Duplicate_Email_Type_Already_For_These_Contacts(_Contact_List, RDOMail, iUserIndex, True) Then

							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13b")
							' we already have an email type with this name smackdab in the contact record.  We want a new one
							' so strip out the tag that makes it tag sticky and allows it to be integrated multiple times

							If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
								If Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
									If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
										' iTagBeforeOrAfter 0 puts the tag in front: with tag
										' "[T]", subject "Hello" becomes "[T] Hello", while a
										' subject already starting with "[T]" is left as is.
										If Left(RDOMail.Subject, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
											RDOMail.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & RDOMail.Subject
											bolCheckTags = True
										End If
									Else
										If Right(RDOMail.Subject, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length) <> User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag Then
											RDOMail.Subject = RDOMail.Subject & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
											bolCheckTags = True
										End If
									End If
								End If
							End If
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13c")
							If bolCheckTags Then
								RDOMail.Save()
							End If
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13d")
							' added to avoid memory leak 2022-03-11
							On Error Resume Next
							If RDOMail IsNot Nothing Then
								Release_Com_Object(RDOMail)
							End If
							If Err.Number <> 0 Then
								Err.Clear()
							End If
							' From here on, an error in this email goes straight to SkipEmail.
							On Error GoTo SkipEmail
							RDOMail = Nothing
							GoTo SkipEmail
						End If
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 14")

					' Counted as matched only after the duplicate-history check has passed.
					User_Database_Settings(iUserIndex).Statistics.iNumberOfInboxEmailsMatched += 1

					If Current_Database_Settings.iEmailIntegrationStrategy = Email_Integration_Strategies.Attachment_Temporary_Email_File_Location Then
						' The date parts are not zero-padded: month 3, day 4 at 9:05:07 add
						' "34957" after the year. The name is unique only to the second.
						strFullEmailPathAndFilename = Working_Directory & "InboxEmail" &
								DatePart(DateInterval.Year, Now) &
								DatePart(DateInterval.Month, Now) &
								DatePart(DateInterval.Day, Now) &
								DatePart(DateInterval.Hour, Now) &
								DatePart(DateInterval.Minute, Now) &
								DatePart(DateInterval.Second, Now) &
								".msg"
					Else
						strFullEmailPathAndFilename = create_email_pathname_for_torvolio_attach_strategy(iUserIndex, RDOMail, False)
					End If

					Dim strEmailText As String = Nothing
					Dim strEmailAttachments As String = ""

					' Body text is copied only when bolEmailExtractText is on; otherwise the
					' history text holds only the blocks prepended below.
					If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExtractText Then
						strEmailText = RDOMail.Body
					Else
						strEmailText = ""
					End If

					' 2021-12-26 - Added to move attachment names over to the main Email body to make database searches easier
					If Current_Database_Settings.bolEmailAttachmentsAtBeginningOfText Then

						Dim iAttachCounter As Int32 = 0
						Dim strAttachments() As String = Nothing
						' Builds an attachment-name list, leaving out names whose extension is in
						' the exception list when that list is enabled.
						Dim iMax As Int32 = RDOMail.Attachments.Count
						Dim strFileName As String
						Dim strFindEXT As String
						Dim y As Int32

						For iAttachCounter = 1 To iMax
							strFileName = RDOMail.Attachments.Item(iAttachCounter).FileName
							If Current_Database_Settings.bolEmailAttachmentsListException = True Then
								' "Report.pdf" yields ".PDF", then "PDF" once the first character
								' is cut, and that is compared exactly with
								' strEmailAttachmentsExceptionFileExtension entries, so matching
								' entries have to be upper case without the dot.
								strFindEXT = UCase(Path.GetExtension(strFileName))
								strFindEXT = Trim(strFindEXT)
								strFindEXT = Right(strFindEXT, Len(strFindEXT) - 1)
								For y = 0 To UBound(Current_Database_Settings.strEmailAttachmentsExceptionFileExtension)
									If strFindEXT = Current_Database_Settings.strEmailAttachmentsExceptionFileExtension(y) Then
										GoTo BailOutOnExclusion1
									End If
								Next y
							End If

							If strAttachments Is Nothing Then
								ReDim strAttachments(0)
							Else
								ReDim Preserve strAttachments(0 To UBound(strAttachments) + 1)
							End If
							strAttachments(UBound(strAttachments)) = strFileName
BailOutOnExclusion1:
						Next

						If Not strAttachments Is Nothing Then
							' Names are sorted before being joined with CRLF, so the list order
							' does not follow attachment order.
							Array.Sort(strAttachments)
							Dim iCounter As Int32
							For iCounter = 0 To UBound(strAttachments)
								If strEmailAttachments.Length = 0 Then
									strEmailAttachments = strAttachments(iCounter)
								Else
									strEmailAttachments = strEmailAttachments & vbCrLf & strAttachments(iCounter)
								End If
							Next
						End If

						If strEmailAttachments.Length > 0 Then
							' The attachment block goes in front of the body; the details header
							' and the cloud location are later prepended ahead of it, giving
							' location, header, attachments, then body.
							strEmailText = vbCrLf & "Attachments" & vbCrLf & "--------------------" & vbCrLf & strEmailAttachments & vbCrLf & "--------------------" & vbCrLf & strEmailText
						End If

					End If
					' end of Attachment process - 2021-12-26

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13aa")

					' The header lists the sender, all recipient SMTP addresses joined by ", ",
					' and the sent and received times.
					If Current_Database_Settings.bolEmailBodyTextEmailDetailsHeader Then
						Dim strFromEmailAddress As String = ""
						Dim strToEmailAddresses As String = ""
						Dim strSentDate As String = ""
						Dim strReceivedDate As String = ""
						strFromEmailAddress = Get_SMTP_Email_From_Address_From_Email(RDOMail)
						For Each RDORecipient As Redemption.RDORecipient In RDOMail.Recipients
							strToEmail = ""
							strToEmail = Get_SMTP_Address_From_Recipient(RDORecipient)

							If strToEmailAddresses.Length = 0 Then
								strToEmailAddresses = strToEmail
							Else
								strToEmailAddresses = strToEmailAddresses & ", " & strToEmail
							End If

						Next
						If IsDate(RDOMail.SentOn) Then
							' "F" is the full date and time pattern of the process culture; an
							' invalid date leaves the field empty.
							strSentDate = Format(RDOMail.SentOn, "F")
						End If

						If IsDate(RDOMail.ReceivedTime) Then
							strReceivedDate = Format(RDOMail.ReceivedTime, "F")
						End If

						strEmailText = vbCrLf & "From: " & strFromEmailAddress & vbCrLf & "To: " & strToEmailAddresses & vbCrLf & "Sent Date: " & strSentDate & vbCrLf & "Received Date: " & strReceivedDate & vbCrLf & strEmailText
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 13bbb")

					Dim strEmailAttachmentLocation As String = ""

					' The .msg is written to the computed path before either attachment call.
					' Under the temporary-file strategy it is deleted again after the history is
					' created; otherwise it stays on disk and the history gets a shortcut to it.
					If User_Database_Settings(iUserIndex).EmailIntegration.bolAttachEmailToContact Then

						RDOMail.SaveAs(strFullEmailPathAndFilename, 3)

						If Current_Database_Settings.iEmailIntegrationStrategy = Email_Integration_Strategies.Attachment_Temporary_Email_File_Location Then

							Err.Clear()
							On Error Resume Next

							suppFile = ACTFM.SupplementalFileManager.CreateAttachment(
																				AttachmentMate.Email,
																				strFullEmailPathAndFilename,
																				"'" & strEmailSubjectLine & "'",
																				False)

							' A failed attachment creation ends the whole folder pass through
							' exitModule, not just this email.
							If Err.Number <> 0 Then
								PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error on creating supplemental file 1: Err: " & Err.Description)
								Err.Clear()
								On Error GoTo exitModule
								GoTo exitModule
							End If
							' A Nothing result is only reported; the history below is still
							' created, with no attachment.
							If suppFile Is Nothing Then
								PCRM_Status_Handling_Module("Error on Integrate Inbox Folder 1. SUPFILE IS NOTHING!")
							End If

							On Error GoTo exitModule

						Else		' cloud storage flag

							If Current_Database_Settings.bolEmailIntegrationCloudEnabled Then
								' With strategy path "D:\Store", cloud root "R/" and file
								' "D:\Store\Box\A B.msg", the location becomes "R/Box/A%20B.msg".
								strEmailAttachmentLocation = Replace(strFullEmailPathAndFilename, Current_Database_Settings.strEmailIntegrationStrategyPath & "\", Current_Database_Settings.strEmailIntegrationCloudRootPath)
								strEmailAttachmentLocation = Replace(strEmailAttachmentLocation, "\", "/")
								strEmailAttachmentLocation = Replace(strEmailAttachmentLocation, " ", "%20")
								strEmailText = "Email Cloud Storage Location: " & strEmailAttachmentLocation & vbCrLf & vbCrLf & strEmailText
							End If

							Err.Clear()
							On Error Resume Next

							suppFile = ACTFM.SupplementalFileManager.CreateShortcutAttachment(
								AttachmentMate.Email,
								strFullEmailPathAndFilename,
								"'" & strEmailSubjectLine & "'",
								False)

							If Err.Number <> 0 Then
								PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error on creating supplemental file 2: Err: " & Err.Description)
								Err.Clear()
								On Error GoTo exitModule
								GoTo exitModule
							End If
							On Error GoTo exitModule

							If suppFile Is Nothing Then
								PCRM_Status_Handling_Module("Error on Integrate Inbox Folder 2. SUPFILE IS NOTHING!")
							End If

						End If

					Else
						' Without bolAttachEmailToContact, no .msg is saved and the history
						' carries no attachment.
						suppFile = Nothing
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 15")

					' use the date of the incoming email for the ACT! history item
					On Error GoTo exitModule

					' Start and end time of the history both use the rounded SentOn.
					dDateField = Round_Off_The_Date(RDOMail.SentOn)

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16")
					Dim outlookHistoryType_ID As HistoryType = Nothing

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aaa")
					' The history type is chosen from the categories as they stand after the
					' tagging above, so markers added earlier feed into this choice.
					outlookHistoryType_ID = Get_Email_History_Type_From_Email_Parameters(iUserIndex, RDOMail.Categories, True)

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa1")

					If bolLogicMixup = False Then
						If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa2")
						If RDOMail.Sensitivity = 2 Then 'private

							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa3")

							' ACT! History Items
							Select Case User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails

								Case 0 'private
									shContactHistory = ACTFM.Histories.CreateHistory(_Contact_List,
																				Nothing,
																				outlookHistoryType_ID,
																				True,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								Case 1	' public ... '.strPrivate = False
									shContactHistory = ACTFM.Histories.CreateHistory(_Contact_List,
																				Nothing,
																				outlookHistoryType_ID,
																				False,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								Case Else
									GoTo SkipEmail
							End Select
						Else	'not private
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa4")
							' For other emails, iPrivacyOfPublicEmails 0 makes the history public
							' and any other value private. A failure here is reported and skips
							' only this email.
							If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then ' integrate public

								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa41")
								Err.Clear()
								On Error Resume Next
								shContactHistory = ACTFM.Histories.CreateHistory(_Contact_List,
																				Nothing,
																				outlookHistoryType_ID,
																				False,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								If Err.Number <> 0 Then
									PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error at adding to Act! History Item 1-aa-3: Err: " & Err.Description)
									Err.Clear()
									On Error GoTo exitModule
									GoTo SkipEmail
								End If
								On Error GoTo exitModule
							Else
								Err.Clear()
								On Error Resume Next

								If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa42")
								shContactHistory = ACTFM.Histories.CreateHistory(_Contact_List,
																				Nothing,
																				outlookHistoryType_ID,
																				True,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								If Err.Number <> 0 Then
									PCRM_Status_Handling_Module("Error on Integrate Inbox Folder. Error at adding to Act! History Item 1-aa2: Err: " & Err.Description)
									Err.Clear()
									On Error GoTo exitModule
									GoTo SkipEmail
								End If
								On Error GoTo exitModule
							End If
						End If
					Else

						If RDOMail.Sensitivity = 2 Then 'private

							' ACT! History Items
							Select Case User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPrivateEmails

								Case 0 'private
									shContactHistory = ACTFM.Histories.CreateHistory(_History_Contact,
																				Nothing,
																				outlookHistoryType_ID,
																				True,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								Case 1	' public ... '.strPrivate = False
									shContactHistory = ACTFM.Histories.CreateHistory(_History_Contact,
																				Nothing,
																				outlookHistoryType_ID,
																				False,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)

								Case Else
									GoTo SkipEmail
							End Select
						Else	'not private
							If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 16aa5")
							If User_Database_Settings(iUserIndex).EmailIntegration.iPrivacyOfPublicEmails = 0 Then 'integtrate public
								shContactHistory = ACTFM.Histories.CreateHistory(_History_Contact,
																				Nothing,
																				outlookHistoryType_ID,
																				False,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
							Else
								shContactHistory = ACTFM.Histories.CreateHistory(_History_Contact,
																				Nothing,
																				outlookHistoryType_ID,
																				True,
																				dDateField,
																				dDateField,
																				strEmailSubjectLine,
																				strEmailText,
																				suppFile,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordCreatorID,
																				User_Database_Settings(iUserIndex).EmailIntegration.guidRecordManagerID)
							End If
						End If
					End If


					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 17")
					' Clears any error left from the Resume Next sections before switching back to
					' exitModule.
					If Err.Number <> 0 Then
						Err.Clear()
					End If
					On Error GoTo exitModule
					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 17aaaa")

					' The Integrated entry records strNameCollector with the cleaned subject. It
					' is empty when contacts came only from contact creation or the name search.
					Add_Email_Action_To_Log(iUserIndex,
														strNameCollector,
														Email_Action_Taken.Integrated,
														True,
														RDOMail.SenderName,
														RDOMail.ReceivedTime,
														RDOMail.SentOn,
														strEmailSubjectLine,
														RDOMail.EntryID,
														"")


					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 18")

					' Under the temporary-file strategy, the saved .msg is removed once the
					' history exists.
					If Current_Database_Settings.iEmailIntegrationStrategy = Email_Integration_Strategies.Attachment_Temporary_Email_File_Location Then
						If File.Exists(strFullEmailPathAndFilename) = True Then
							File.Delete(strFullEmailPathAndFilename)
						End If
					End If

					' adds the subject line back.
					If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled Then
						If Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
							If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
								' The subject is rebuilt from Remove_Email_Tag's result with the
								' tag put back on the configured side, then saved.
								RDOMail.Subject = User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag & " " & Remove_Email_Tag(iUserIndex, RDOMail.Subject)
							Else
								RDOMail.Subject = Remove_Email_Tag(iUserIndex, RDOMail.Subject) & " " & User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag
							End If
							RDOMail.Save()
						End If
					End If

					' Delete or Move is the last operation on the mail; the descending loop keeps
					' the positions still to be visited stable after either.
					Select Case User_Database_Settings(iUserIndex).EmailIntegration.iInboxActionsAfterIntegration
						Case Email_Actions_Options.No_Action
							'	do nothing. continue

						Case Email_Actions_Options.Delete_Email
							Call RDOMail.Delete()

						Case Email_Actions_Options.Move_Email
							Call RDOMail.Move(RDODestinationInboxFolder)
					End Select

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 21")

					' set the email field in ACT! so these contacts will not be reprocessed.
					If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetID) > 0 Then
						On Error Resume Next
						' The field descriptor is looked up by ID, and an unknown ID skips the
						' stamping for this email. Otherwise each matched contact gets the
						' configured value and is saved with Update.
						Dim oFieldToSetDescriptor As Contacts.ContactFieldDescriptor = ACTFM.Contacts.GetFieldDescriptor(User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetID)
						If Err.Number <> 0 Then
							Err.Clear()
							PCRM_Status_Handling_Module("Error on Integrate Inbox. Field to set in contact not found.")
							GoTo SkipEmail
						End If
						If bolLogicMixup = False Then
							For iCount = 0 To _Contact_List.Count - 1
								Set_ACT_Field_With_Parsed_Data(oFieldToSetDescriptor, User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetValue, _Contact_List(iCount), iUserIndex, oFieldToSetDescriptor.Name)
								_Contact_List(iCount).Update()
							Next
						Else
							Set_ACT_Field_With_Parsed_Data(oFieldToSetDescriptor, User_Database_Settings(iUserIndex).EmailIntegration.strEmailFieldToSetValue, _History_Contact, iUserIndex, oFieldToSetDescriptor.Name)
							_History_Contact.Update()
						End If
					End If

					If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 22")

SearchingNext:
				End If

			End If
SkipEmail:
			' Shared end for skipped and completed emails: clears a pending error, switches to
			' Resume Next and releases the mail reference if one is still held.
			If Err.Number <> 0 Then
				Err.Clear()

			End If
			On Error Resume Next

			If RDOMail IsNot Nothing Then
				Release_Com_Object(RDOMail)
			End If
			If Err.Number <> 0 Then
				Err.Clear()
			End If
			RDOMail = Nothing

			If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 24")
		Next cExceptionPosition

		If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 24aaaaaa")

		If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate Inbox Folder. 25bbbbb")

exitSub:
		Exit Sub

exitModule:
		' exitModule is the target of the On Error GoTo statements; Resume exitSub clears the
		' error state and leaves the sub, abandoning the remaining positions.
		Resume exitSub

	End Sub


End Module
