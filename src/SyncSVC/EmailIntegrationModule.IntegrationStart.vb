' Validates one user's email integration settings and then walks their Outlook folders through
' Redemption RDO. Check_Email_Integration_For_User prepares per-user file-system folders under
' strategy 1, starts the RDO session and mounts the inbox, sent items and destination folders,
' falling back to default folders when auto-discovery is on. It records the outcome in the shared
' User_Database_Settings entry and in module-level RDO folder variables, and returns an empty
' string on success or a message on the first blocking problem. Integrate_Inbox and
' Integrate_Sent_Items_Folder_Collection take a mounted folder, such as the inbox the check hands
' back through its ByRef parameter. They process that folder and, when subfolder integration is
' on, recurse depth-first through its children.
Imports Redemption
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.IO.Path
Imports System.IO
Imports System.Math

Partial Module EmailIntegrationModule

    ''' <summary>
    ''' Returns "" when integration can go ahead, otherwise a message for the first blocking
    ''' problem. Side effects stay even on failure: created directories, stored root paths, enabled
    ''' flags and the mounted folders in RDOInboxFolder and the module-level folder variables.
    ''' </summary>
    Public Function Check_Email_Integration_For_User(iUserIndex As Integer, ByRef RDOInboxFolder As RDOFolder) As String

        '**********************************************************************************
        'Checks the email integration settings for the current user
        '**********************************************************************************

        Dim strReturnStatus As String
        Dim strInboxIntegrationRootPath As String
        Dim strSentItemsIntegrationRootPath As String

        ' Starting from "" means any path that reaches the exit label without setting a message
        ' reports success.
        strReturnStatus = ""

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 01")

        ' Strategy 1 needs a file-system folder tree per user under a shared root; any other value
        ' skips straight to the RDO session. Example: root "D:\Sync" and username "jsmith" give
        ' "D:\Sync\jsmith\Inbox" and "D:\Sync\jsmith\Sent Items".
        If Current_Database_Settings.iEmailIntegrationStrategy = 1 Then

            ' The empty-path test comes before Directory.Exists, so an unset root gets its own
            ' message rather than a "does not exist" one.
            If Len(Current_Database_Settings.strEmailIntegrationStrategyPath) = 0 Then
                strReturnStatus = "ERROR: Email Integration Folder not set for torvolio Sync Email Integration Strategy. Please select a folder."
                GoTo Exit_Check_Email_Integration_For_User
            End If

            'If 123sync integration strategy - check that the integration folder exists then set-up folders based on username
            If Not Directory.Exists(Current_Database_Settings.strEmailIntegrationStrategyPath) Then
                strReturnStatus = "ERROR: torvolio Sync Email Integration Folder: " & Current_Database_Settings.strEmailIntegrationStrategyPath & " does not exist. Email Integration Aborted."
                GoTo Exit_Check_Email_Integration_For_User
            End If

            'Check the inbox root folder
            strInboxIntegrationRootPath = Current_Database_Settings.strEmailIntegrationStrategyPath & "\" & User_Database_Settings(iUserIndex).strACTUsername

            ' The user folder is created in its own step, so a failure here is reported separately
            ' from a failure on the Inbox subfolder.
            If Not Directory.Exists(strInboxIntegrationRootPath) Then
                Try
                    Directory.CreateDirectory(strInboxIntegrationRootPath)
                Catch ex As Exception
                    strReturnStatus = "ERROR: Failed to create User Email Integration folder: " & strInboxIntegrationRootPath & ". Email Integration Aborted. Error: " & ex.Message
                    ' Clears the VB Err object so a stale error is not picked up later; the
                    ' exception text is already in the returned message.
                    Err.Clear()
                    GoTo Exit_Check_Email_Integration_For_User
                End Try
            End If

            strInboxIntegrationRootPath = strInboxIntegrationRootPath & "\Inbox"

            If Not Directory.Exists(strInboxIntegrationRootPath) Then
                Try
                    Directory.CreateDirectory(strInboxIntegrationRootPath)
                Catch ex As Exception
                    strReturnStatus = "ERROR: Failed to create User Inbox Email Integration folder: " & strInboxIntegrationRootPath & ". Email Integration Aborted. Error: " & ex.Message
                    Err.Clear()
                    GoTo Exit_Check_Email_Integration_For_User
                End Try
            End If

            ' The stored inbox root is only updated once the folder is known to exist; on an
            ' earlier failure the previous value stays.
            User_Database_Settings(iUserIndex).EmailIntegration.strInboxRootFolder = strInboxIntegrationRootPath

            'Check the Sent Items root folder
            strSentItemsIntegrationRootPath = Current_Database_Settings.strEmailIntegrationStrategyPath & "\" & User_Database_Settings(iUserIndex).strACTUsername
            strSentItemsIntegrationRootPath = strSentItemsIntegrationRootPath & "\Sent Items"

            If Not Directory.Exists(strSentItemsIntegrationRootPath) Then
                Try
                    Directory.CreateDirectory(strSentItemsIntegrationRootPath)
                Catch ex As Exception
                    strReturnStatus = "ERROR: Failed to create Sent Items Email Integration folder: " & strSentItemsIntegrationRootPath & ". Email Integration Aborted. Error: " & ex.Message
                    Err.Clear()
                    GoTo Exit_Check_Email_Integration_For_User
                End Try
            End If

            User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsRootFolder = strSentItemsIntegrationRootPath

        End If

        'Start the RDO Session
        If Not Start_RDO_Session_By_User_Index(iUserIndex) Then
            ' Every later RDOSession call depends on this session, so a failure stops the check
            ' before any folder is mounted.
            strReturnStatus = "Failed to Start RDO Session."
            GoTo Exit_Check_Email_Integration_For_User
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 02")

        'Mount user inbox folder
        'inbox settings are disabled unless we can successfully mount the folder.
        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxEntryID) > 0 Then
            ' When no inbox entry ID is stored, this whole block is skipped and
            ' bolInboxIntegrationEnabled keeps whatever value it had before this call.
            Try

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 03")

                ' Uses both the entry ID and the store ID to find the folder. The result goes into
                ' the ByRef parameter, so the caller receives the mounted inbox.
                RDOInboxFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 04")

                User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled = True

            Catch
                ' Inside a Catch block Err.Description carries the exception's text, so the log
                ' shows why the stored IDs could not be resolved.
                PCRM_Status_Handling_Module("Error: Email Integration: Failed to mount Inbox Folder., EntryID: " & User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxEntryID & ", StoreID: " & User_Database_Settings(iUserIndex).EmailIntegration.strEmailInboxStoreID & ", Error: " & Err.Description)

                ' Falls back to the session's default inbox only when auto-discovery is enabled
                ' for this user; otherwise inbox integration is switched off.
                If User_Database_Settings(iUserIndex).bolAutoDiscoverEnabledForDefaults Then
                    'Try the default Inbox
                    PCRM_Status_Handling_Module("Email Integration. Default Autodiscovery Enabled. Mounting default inbox.")

                    Try

                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 05")

                        ' A successful fallback overwrites RDOInboxFolder, so later processing
                        ' uses the default inbox rather than the configured one.
                        RDOInboxFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderInbox)

                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 06")

                        User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled = True
                    Catch
                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 07")

                        PCRM_Status_Handling_Module("Failed retrieving Inbox Folder. Error: " & Err.Description)
                        User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled = False
                    End Try
                Else
                    'Status Handling Code
                    If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 08")

                    ' Without auto-discovery, a stored ID that no longer resolves disables inbox
                    ' integration but does not yet abort; the combined check further down decides
                    ' that.
                    User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled = False
                End If

            End Try
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 09")

        'Mount user sent items folder
        'sent settings are disabled unless we can successfully mount the folder.
        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsEntryID) > 0 Then
            Try

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 10")

                ' Unlike the inbox, the sent items folder goes into a module-level variable rather
                ' than a parameter, so later sent-item processing reads it from module state.
                RDOSentItemsFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsStoreID)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 11")

                User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled = True

            Catch
                ' Logged before any fallback is tried, so the failure of the configured folder is
                ' recorded even when the default folder later mounts.
                PCRM_Status_Handling_Module("Error: Email Integration: Failed to mount Sent Items Folder. EntryID: " & User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsEntryID & ", StoreID: " & User_Database_Settings(iUserIndex).EmailIntegration.strEmailSentItemsStoreID & ", Error: " & Err.Description)

                If User_Database_Settings(iUserIndex).bolAutoDiscoverEnabledForDefaults Then
                    'Try the default Sent Items folder
                    PCRM_Status_Handling_Module("Email Integration. Default Autodiscovery Enabled. Mounting default Sent Items.")

                    Try

                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 12")

                        ' Default sent mail folder of the session, used only when auto-discovery
                        ' is on.
                        RDOSentItemsFolder = RDOSession.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail)

                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 13")

                        User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled = True
                    Catch
                        'Status Handling Code
                        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 14")

                        PCRM_Status_Handling_Module("Failed retrieving Sent Items Folder. Error: " & Err.Description)
                        User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled = False
                    End Try
                Else
                    'Status Handling Code
                    If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 15")

                    ' Disables only sent items integration; the inbox result from the block above
                    ' is left as it is.
                    User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled = False
                End If
            End Try
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 16")

        ' Integration continues if either folder mounted. Example: inbox mounted and sent items
        ' failed leaves Inbox True and Sent False, so the check goes on with inbox only.
        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled And Not User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled Then
            strReturnStatus = "Mounting of Inbox and Sent Items folders failed. Integration aborted."
            GoTo Exit_Check_Email_Integration_For_User
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 17")

        'Test Destination Folders
        If User_Database_Settings(iUserIndex).EmailIntegration.iInboxActionsAfterIntegration = 2 Then
            ' Action setting 2 is the only one that needs a destination folder here. The mount is
            ' tried even when inbox integration is already disabled, and a failure disables inbox
            ' integration without aborting.
            Try

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 18")

                ' Fills the module-level RDODestinationInboxFolder that later inbox processing can
                ' use.
                RDODestinationInboxFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strInboxDestinationFolderStoreID)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 19")

            Catch
                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 20")

                PCRM_Status_Handling_Module("Email Integration: Failed to mount Inbox DESTINATION Folder. Inbox integration disabled. Error: " & Err.Description)
                ' Clearing the flag here can leave both flags False, which the second combined
                ' check below catches.
                User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled = False
            End Try
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 21")

        ' The same destination test for sent items, again only for action setting 2.
        If User_Database_Settings(iUserIndex).EmailIntegration.iSentItemsActionsAfterIntegration = 2 Then
            Try
                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 22")

                RDODestinationSentItemsFolder = RDOSession.GetFolderFromID(User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderEntryID, User_Database_Settings(iUserIndex).EmailIntegration.strSentItemsDestinationFolderStoreID)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 23")

            Catch
                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 24")

                ' This message carries no Err.Description, so the cause of a failed sent items
                ' destination mount is not logged.
                PCRM_Status_Handling_Module("Email Integration: Failed to mount Sent Items Destination Folder. Sent integration disabled.")
                User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled = False
            End Try
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 25")

        ' Repeats the combined test because destination failures may have cleared flags that were
        ' True at the first test. Example: inbox mounted, no sent items ID stored, inbox
        ' destination fails, so both are False and the check aborts.
        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolInboxIntegrationEnabled And Not User_Database_Settings(iUserIndex).EmailIntegration.bolSentItemsIntegrationEnabled Then
            strReturnStatus = "Inbox and Sent Items folders Integration have been disabled. Integration aborted."
            GoTo Exit_Check_Email_Integration_For_User
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 26")

        'Check the Email Exclude Integration settings
        If User_Database_Settings(iUserIndex).EmailIntegration.bolEmailExcludeIntegration Then
            'Exclude Email Integration has been enabled. Checking
            If Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldValue) = 0 Then
                ' The value is tested before the field ID, so when both are empty the
                ' missing-value message is the one returned.
                strReturnStatus = "Exclude Email Integration is enabled but no value has been entered. Enter an exclude value in the field selected. Integration aborted."
                GoTo Exit_Check_Email_Integration_For_User
            ElseIf Len(User_Database_Settings(iUserIndex).EmailIntegration.strEmailActExcludeFieldID) = 0 Then
                ' Reached only when a value is present but no field is selected.
                strReturnStatus = "Exclude Email Integration is enabled but no Field has been entered. Select an exclude field and value. Integration aborted."
                GoTo Exit_Check_Email_Integration_For_User
            End If
        End If

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Check_Email_Integration_For_User. 27")

        'No errors
        strReturnStatus = ""

' Every early exit jumps here with its message already set; normal flow arrives with the status
' reset to "".
Exit_Check_Email_Integration_For_User:
        Return strReturnStatus

    End Function

    ''' <summary>
    ''' Processes the given folder first, then each child in collection order, recursing before
    ''' moving to the next sibling (depth-first, pre-order).
    ''' </summary>
    Public Sub Integrate_Inbox(iUserIndex As Integer, ByRef RDOFolder As RDOFolder)

        '**********************************************************************************
        'Steps through the inbox folders for the current user
        '**********************************************************************************

        Dim RDOSubFolder As RDOFolder
        Dim iNumberOfSubFolders As Integer
        Dim iLoopPosition As Integer

        ' Checked on entry at every recursion level, so a stop request halts the walk before the
        ' next folder is processed, not midway through one.
        If Stop_Processing_This_User() Then Exit Sub

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 01")

        'Integrate the starting inbox folder
        Integrate_Inbox_Folder(RDOFolder, iUserIndex)

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 02")

        'Check to see if there are any subfolders to process
        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolSubfoldersIntegrationEnabled Then Exit Sub

        ' The count is read once before the loop, so it fixes how many children are visited even
        ' if the collection changes during processing.
        iNumberOfSubFolders = RDOFolder.Folders.Count

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 03")

        ' RDO folder collections are indexed from 1 here; with no subfolders the loop body never
        ' runs.
        For iLoopPosition = 1 To iNumberOfSubFolders
            ' Each child gets its own Try, so a failure anywhere in a child's subtree is dropped
            ' and the loop moves on to the next sibling.
            Try

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 04")

                ' The child is fetched by position on each pass rather than held from an earlier
                ' enumeration.
                RDOSubFolder = RDOFolder.Folders.Item(iLoopPosition)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 05")

                'Recursive call
                Integrate_Inbox(iUserIndex, RDOSubFolder)

                'Status Handling Code
                If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 06")

            Catch
                ' The error is cleared without logging, so a skipped subfolder leaves no trace in
                ' the status output.
                Err.Clear()
            End Try
        Next

        'Status Handling Code
        If Current_Database_Settings.bolDebugUsernameEmail Then PCRM_Status_Handling_Module("Integrate_Inbox. 07")

    End Sub

    ''' <summary>
    ''' Mirrors Integrate_Inbox for sent items, without the debug status calls: process this folder,
    ''' then recurse depth-first through its children when subfolder integration is on.
    ''' </summary>
    Public Sub Integrate_Sent_Items_Folder_Collection(iUserIndex As Integer, ByRef RDOFolder As RDOFolder)

        '**********************************************************************************
        'Steps through the sent items folders for the current user
        '**********************************************************************************

        Dim RDOSubFolder As RDOFolder
        Dim iNumberOfSubFolders As Integer
        Dim iLoopPosition As Integer

        ' As with the inbox walk, a stop request is honoured at the start of each folder visit.
        If Stop_Processing_This_User() Then Exit Sub

        'Integrate the starting sent items folder
        Integrate_Sent_Items_Folder(RDOFolder, iUserIndex)

        'Check to see if there are any subfolders to process
        If Not User_Database_Settings(iUserIndex).EmailIntegration.bolSubfoldersIntegrationEnabled Then Exit Sub

        ' Fixed before the loop, like the inbox count; zero children means no recursion.
        iNumberOfSubFolders = RDOFolder.Folders.Count

        For iLoopPosition = 1 To iNumberOfSubFolders
            Try
                ' Position-based lookup, 1 to the fixed count.
                RDOSubFolder = RDOFolder.Folders.Item(iLoopPosition)
                'Recursive call
                Integrate_Sent_Items_Folder_Collection(iUserIndex, RDOSubFolder)
            Catch
                ' Silently drops the failure of this child and its subtree and continues with the
                ' next sibling.
                Err.Clear()
            End Try
        Next

    End Sub

End Module
