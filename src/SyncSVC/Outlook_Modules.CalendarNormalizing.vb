' Removes Outlook calendar appointments whose billing value no longer matches a record in the
' user's calendar index table. It also holds helpers that read an item's MAPI change key, choose a
' sender SMTP address from a Redemption mail item, read a possibly null numeric field, and build a
' categories string from the email-integration settings. The normalization routine first closes
' the activity sync database and mounts the calendar into a shared global folder. It then opens
' the index table with a server-side cursor and the idxACT_Item_ID index, and checks each
' appointment against it. Each routine reads its per-user configuration from
' User_Database_Settings at the given user index.
Imports ADODB
Imports Redemption
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices

Partial Module Outlook_Modules

    ''' <summary>
    ''' The user index selects the User_Database_Settings entry that supplies the index table name
    ''' and the user name for status messages. Appointments are only ever deleted here, never
    ''' created or changed.
    ''' </summary>
    Public Sub Normalize_Outlook_Calendar_Items(ByVal iUserIndex As Integer)

        Dim Meeting_Folder As RDOFolder
        Dim Meeting_Item As RDOAppointmentItem
        Dim Meeting_Item_Count, Counter As Integer
        Dim Billing_Value As String

        Dim rstImportOutlookCalendar As ADODB.Recordset
        Dim lOutlookStartLongDateValue, lOutlookSubjectLineLongDateValue, lActivityLongDateValue As Integer
        Dim iFoundItemCount As Integer
        Dim Result As ADODB.SearchDirectionEnum
        Dim errorString As String
        Dim bolTooManyRecordReturned As Boolean
        Dim strOutlookEmailUsername As String
        Dim strTrappedError As String

        Dim strFolderStoreID As String
        Dim squel As String

        'Outlook Contact info
        Dim strName, strCompany_Name, strEmail_Address_1, strEmail_Address_2, strEmail_Address_3, strWeb_Page_Address, strBusiness_Phone_Number, strBusiness_Fax_Number, strHome_Phone_Number, strMobile_Phone_Number, strOther_Phone_Number As String
        Dim strBusiness_Address, strHome_Address, strOther_Address, strPhone_Label_1, strPhone_Label_2, strPhone_Label_3, strPhone_Label_4, strPhone_Label_5, strMessaging_Address As String
        Dim strNickname, strAOL_IM_Address, strYahoo_IM_Address, strMSN_LIVE_IM_Address, strGoogleTalk_IM_Address, strICQ_IM_Address, strJabber_IM_Address, strSkypeIM_Alternate_Address_Field1 As String
        Dim strSkypeIM_Alternate_Address_Field2, strSkypeIM_Alternate_Address_Field3, strO365_IM_Address, strIRC_IM_Addresss, strQQ_IM_Addresss, strGadu_Gadu_IM_Addresss As String
        Dim strOther_IM_Address, strCustom_Infoyyy, strFile_As As String

        'Contact parse variables
        Dim strSubjectLineUsername, strBCCUsername, strCCUsername, strToUsername As String
        Dim strEmailFrom, strEmailTo, strEmailCC, strEmailBCC, strEmailSubject, strEmailBody, strInboxEmailAddress As String

        Dim iTimeZoneOffset As Integer
        Dim bolTimeZoneModifiedForDST As Boolean
        Dim lTrappedError As Integer
        Dim strOrginalACTLogin As String

        Dim strActivityIDFromActivityTable As String
        Dim strAttachmentFile, strAttachmentFileName As String
        Dim iAttachIndex As Integer
        Dim Table As String
        Dim bolOutlookItemMatch As Boolean
        Dim strTrappedOutlookError As String

        lTrappedError = 0
        iFoundItemCount = 0
        bolOutlookItemMatch = False
        Table = ""

        Dim RSet = New ADODB.Recordset

        ' errorString is given a new step code before each stage, so its value shows the last
        ' stage reached.
        errorString = "NOC 001"

        strFolderStoreID = Trim$(User_Database_Settings(iUserIndex).strMeetingsCallsFolderStoreID)

        Close_Activity_Synchronization_Database()

        ' If the calendar cannot be mounted, only a status message is reported and the walk is
        ' skipped; Close_Records below still runs on both paths.
        If (Mount_Outlook_Calendar_Folder(iUserIndex) = False) Then
            PCRM_Status_Handling_Module("Error on retrieving Outlook Calendar for Normalization for User: " & User_Database_Settings(iUserIndex).strACTUsername)
        Else

            Table = User_Database_Settings(iUserIndex).strCalendar_Index_Database

            ' The folder is read from the shared global instead of being returned by the mount
            ' call, so it is only valid after Mount_Outlook_Calendar_Folder has succeeded.
            Meeting_Folder = GlobalVariables.RDOAppointmentsFolder
            Dim strFolderType As String = "Calendar"

            errorString = "NOC 002"
            ' A server-side cursor is requested because ADO honours Recordset.Index, set next,
            ' only with a server-side cursor on a provider that supports indexes.
            Open_Records(Table, ADODB.CursorLocationEnum.adUseServer, "Normalize Outlook Calendar", RSet)

            ' Specify index.
            RSet.Index = "idxACT_Item_ID"

            errorString = "NOC 012"
            Meeting_Item_Count = Get_Folder_Count(Meeting_Folder, iUserIndex)
            errorString = "NOC 013"

            'walk the calendar items and delete those that are no longer in the appointment database
            For Counter = Meeting_Item_Count To 1 Step -1

                ' The loop counts down from the folder count to 1 because the Items collection is
                ' 1-based and deleting shifts later items down. With 3 items, deleting item 3
                ' leaves items 1 and 2 at their positions for the next passes.
                errorString = "NOC 014"
                Try
                    ' An item that cannot be fetched is skipped rather than ending the walk.
                    Meeting_Item = Meeting_Folder.Items.Item(Counter)
                Catch ex As System.Exception
                    strTrappedError = ex.Message
                    Err.Clear()
                    GoTo Next_Meeting
                End Try

                ' Leftover legacy Err state also skips the item, after its description is kept and
                ' the error cleared.
                If Err.Number <> 0 Then
                    strTrappedError = Err.Description
                    Err.Clear()
                Else
                    ' The billing value is the key looked up in the index table. An appointment
                    ' without one is never deleted, so items not created by the sync are left
                    ' alone.
                    Billing_Value = Retrieve_Safe_Billing_Information(Meeting_Item)

                    If Len(Billing_Value) = 0 Then
                        GoTo Next_Meeting
                    End If

                    errorString = "NOC 020"
                    ' After this lookup, an EOF recordset is treated as no matching record.
                    Find_Record_In_Recordset(RSet, Billing_Value, False, "", False)

                    'does the activity exist in the appointment table?
                    errorString = "NOC 022"
                    If RSet.EOF Then

                        Try
                            ' A failed delete is swallowed so that the remaining items are still
                            ' checked.
                            Meeting_Item.Delete()
                        Catch ex As System.Exception
                            Err.Clear()
                        End Try

                    Else

                    End If
                End If

Next_Meeting:

                errorString = "NOC 024"
                ' Messages are pumped on every fifth counter value (for example 10 and 5), keeping
                ' the UI responsive during long walks.
                If Counter Mod 5 = 0 Then Application.DoEvents()
            Next Counter

        End If

        Close_Records(RSet)

    End Sub


    ''' <summary>
    ''' Reads PR_CHANGE_KEY through the item's late-bound Fields and converts the binary value with
    ''' RDOMapiUtils.HrArrayToString. A missing key, a failed read and a failed conversion all yield
    ''' "", so callers cannot tell these cases apart. The commented list above names other
    ''' properties that could signal a change.
    ''' </summary>
    Public Function Get_Changed_Check(ByRef RawOutlookItem As Object) As String

        'list of all possible change values but we are only checking PR_CHANGE_KEY.
        'PR_ATTACH_SIZE  
        'PR_CHANGE_KEY
        'PR_DISPLAY_TO
        'PR_LAST_MODIFIER_NAME
        'PR_MESSAGE_CLASS 
        'PR_MESSAGE_SIZE
        'PR_CREATION_TIME
        'PR_DISPLAY_CC
        'PR_HAS_ATTACH
        'PR_LAST_MODIFIER_SID
        'PR_OBJECT_TYPE
        'PR_MSG_STATUS
        'PR_MESSAGE_DELIVERY_TIME
        'PR_DISPLAY_BCC 
        'PR_HASNAMEDPROPERTIES
        'PR_LAST_MODIFICATION_TIME
        'PR_RECORD_KEY
        'PR_SUBJECT

        Dim HrValues As Object
        Dim Return_String As String

        Try
            HrValues = RawOutlookItem.Fields(GlobalVariables.PR_CHANGE_KEY)

            ' A Nothing value returns at once, before any conversion is attempted.
            If HrValues Is Nothing Then Return ""

            Try
                Return_String = GlobalVariables.RDOMapiUtils.HrArrayToString(HrValues)
            Catch ex As System.Exception
                Err.Clear()
                Return_String = ""
            End Try

        Catch ex As System.Exception
            Err.Clear()
            Return_String = ""
        End Try

        Return Return_String

    End Function


    ''' <summary>
    ''' Tries sources in a fixed order: the sender's SMTP address, then the SMTP address of the
    ''' sent-on-behalf-of entry, then the raw SentOnBehalfOfEmailAddress. Each step is guarded so a
    ''' failing accessor moves on to the next one. Emptiness is tested before trimming, so an
    ''' address of only spaces is still accepted and comes back as "".
    ''' </summary>
    Public Function Get_SMTP_Email_From_Address_From_Email(ByRef gOutlookEmail As Redemption.RDOMail) As String

        'test to determine best case to get a valid SMTP email address
        Dim strOutlookEmailAddresss As String

        Try
            strOutlookEmailAddresss = gOutlookEmail.Sender.SMTPAddress

            If Len(strOutlookEmailAddresss) > 0 Then
                Get_SMTP_Email_From_Address_From_Email = Trim(strOutlookEmailAddresss)
                Exit Function
            End If
        Catch
            Err.Clear()
        End Try

        Try
            strOutlookEmailAddresss = gOutlookEmail.SentOnBehalfOf.SMTPAddress
            If Len(strOutlookEmailAddresss) > 0 Then
                Get_SMTP_Email_From_Address_From_Email = Trim(strOutlookEmailAddresss)
                Exit Function
            End If
        Catch
            Err.Clear()
        End Try

        ' This step sets the result without exiting, so it becomes the fallback when the next
        ' block finds nothing. If reading the property throws, the fallback is "".
        Try
            strOutlookEmailAddresss = gOutlookEmail.SentOnBehalfOfEmailAddress
            Get_SMTP_Email_From_Address_From_Email = Trim(strOutlookEmailAddresss)
        Catch
            Err.Clear()
            Get_SMTP_Email_From_Address_From_Email = ""
        End Try

        Try
            ' The same property is read again. A non-empty value is returned trimmed; otherwise
            ' the result set by the previous block stands.
            If Len(gOutlookEmail.SentOnBehalfOfEmailAddress) > 0 Then
                strOutlookEmailAddresss = gOutlookEmail.SentOnBehalfOfEmailAddress
                If Len(strOutlookEmailAddresss) > 0 Then
                    Get_SMTP_Email_From_Address_From_Email = Trim(strOutlookEmailAddresss)
                    Exit Function
                End If

            End If

        Catch
            Err.Clear()
        End Try

    End Function


    ''' <summary>
    ''' Returns a field object's value as an Integer, or 0 when the object is Nothing, the value is
    ''' DBNull or the conversion fails. Because Or does not short-circuit, a Nothing argument still
    ''' evaluates .value and raises an error. ErrorTrap then catches it and returns the same 0.
    ''' Non-numeric text and values outside the Integer range also end in ErrorTrap and give 0.
    ''' </summary>
    Public Function Check_For_DBNull_Number(ByRef strNumberToTest As Object) As Integer

        On Error GoTo ErrorTrap

        If strNumberToTest Is Nothing Or IsDBNull(strNumberToTest.value) = True Then
            Check_For_DBNull_Number = 0
        Else
            Check_For_DBNull_Number = strNumberToTest.value
        End If

        Exit Function

ErrorTrap:

        Err.Clear()
        Check_For_DBNull_Number = 0

    End Function


    ''' <summary>
    ''' The user index is passed as a String and converted implicitly when it indexes
    ''' User_Database_Settings. Strategy 0 returns only the email-address-match categories. Strategy
    ''' 1 returns "address, subject" only when the email was found by subject line, that option is
    ''' enabled and both strings are non-empty; otherwise it returns "". Any other strategy value
    ''' returns "".
    ''' </summary>
    Public Function Create_Categories_String(ByVal iUserIndex As String, ByVal bolEmailFoundBySubjectLine As Boolean, ByVal bolEmailFoundByFormParse As Boolean, ByVal bolEmailFormParseDoNothing As Boolean, ByVal bolEmailFormParseNewContact As Boolean, ByVal bolEmailFormParseUpdateContact As Boolean, ByVal bolEmailFormParseSchedActivity As Boolean, ByVal bolEmailFormParseSchedOpportunity As Boolean) As String

        Create_Categories_String = ""

        Select Case User_Database_Settings(iUserIndex).EmailIntegration.iComboInboxMatchStrategy

            Case 0

                Create_Categories_String = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch

            Case 1
                If bolEmailFoundBySubjectLine = True Then

                    If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesSubjectLineMatch = True Then

                        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch) > 0 Then
                            If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) > 0 Then
                                Create_Categories_String = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesSubjectLineMatch
                            End If
                        End If
                    End If
                End If

            Case 2

                ' Strategy 2 starts from "address, form-parse" only when all of its conditions
                ' hold; otherwise it starts from "".
                If bolEmailFoundByFormParse = True Then
                    If User_Database_Settings(iUserIndex).EmailIntegration.bolCategoriesFormParseMatch = True Then
                        If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseMatch) > 0 Then
                            If Len(User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch) > 0 Then
                                Create_Categories_String = User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesEmailAddressMatch & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseMatch
                            End If
                        End If
                    End If
                End If

                ' At most one of Do Nothing, New Contact and Update Contact is appended, in that
                ' priority. Each is skipped when InStr finds it already present as a substring.
                ' Appending to an empty start gives a leading separator: with a Do Nothing setting
                ' of "Ignored", the result is ", Ignored".
                If bolEmailFormParseDoNothing = True Then
                    If InStr(Create_Categories_String, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseDoNothing) <= 0 Then
                        Create_Categories_String = Create_Categories_String & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseDoNothing
                    End If
                Else
                    If bolEmailFormParseNewContact = True Then
                        If InStr(Create_Categories_String, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseNewContact) <= 0 Then
                            Create_Categories_String = Create_Categories_String & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseNewContact
                        End If
                    Else
                        If bolEmailFormParseUpdateContact = True Then
                            If InStr(Create_Categories_String, User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseUpdateContact) <= 0 Then
                                Create_Categories_String = Create_Categories_String & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseUpdateContact
                            End If
                        End If
                    End If
                End If

                ' The scheduled-activity and scheduled-opportunity categories are appended with no
                ' duplicate check, so both can be added to whatever was built above.
                If bolEmailFormParseSchedActivity = True Then
                    Create_Categories_String = Create_Categories_String & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseScheActivity
                End If

                If bolEmailFormParseSchedOpportunity = True Then
                    Create_Categories_String = Create_Categories_String & ", " & User_Database_Settings(iUserIndex).EmailIntegration.strCategoriesFormParseScheOpportunity
                End If

        End Select

    End Function


End Module
