Imports System.IO
Imports ADODB
Imports Microsoft.Win32

Partial Module Database_Access_Routines

    ''' <summary>
    ''' Returns True when the mapped address fields of the contact equal the incoming street lines,
    ''' city, state, postal code and country, and False on any difference or failed read.
    ''' </summary>
    Public Function check_if_address_is_the_same(ByVal strAddressStreet As String, ByVal strAddressCity As String, ByVal strAddressState As String, ByVal strAddressPostalCode As String, ByVal strAddressCountry As String, ByVal strAddressField As Address_Record, ByRef ACT_Contact_Record As Act.Framework.Contacts.Contact) As Boolean

        ' ***************************************************************************************************************************
        ' *** Boolean Function expects the Address Street Field, City, State, Postal Code and Country.  It then checks if it's
        ' *** contents is the same as the database.  This Function is called from Module Main under the Update_right_to_ACT Function
        ' *** under the mail fields section, the home fields section and the other fields section.
        ' *** The Form an Separate main contact address record from the three optional Lines to see if the street contains a three
        ' *** or four line address structure.
        ' *** If change is identified it will pass back a True value or a False value
        ' ***************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim strAddr1 As String
        Dim strAddr2 As String
        Dim strAddr3 As String
        Dim strAddrDB As String
        Dim ACT_Field_Name As String
        Dim ACTFieldDescriptor As Act.Framework.Contacts.ContactFieldDescriptor

        strAddr1 = Get_First_Line_From_Address(strAddressStreet)
        strAddr2 = Get_Second_Line_From_Address(strAddressStreet)
        strAddr3 = Get_Third_Line_And_Beyond(strAddressStreet)

        ' From here on, any failure in a field lookup or read returns False, so a record that
        ' can't be read counts as changed. Only errors raised by the three line-splitting calls
        ' above reach ErrHandler, which logs them and then returns True.
        On Error Resume Next

        ' A mapping with an empty field name is skipped, so that part of the address is never
        ' compared. True comes back only when every mapped field equals its incoming value
        ' exactly.
        If strAddressField.strAddress1Field.Length > 0 Then ' Address Line 1

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddress1Field, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            ' This turns a null field value into an empty string, so a blank database field
            ' matches an empty incoming value.
            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddr1 Then Return False
        End If

        If strAddressField.strAddress2Field.Length > 0 Then ' Address Line 2

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddress2Field, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddr2 Then Return False
        End If

        If strAddressField.strAddress3Field.Length > 0 Then ' Address Line 3

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddress3Field, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddr3 Then Return False
        End If

        If strAddressField.strAddressCity.Length > 0 Then ' City

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddressCity, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddressCity Then Return False
        End If

        If strAddressField.strAddressState.Length > 0 Then 'State

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddressState, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddressState Then Return False
        End If

        If strAddressField.strAddressPostalCode.Length > 0 Then ' Postal Code

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddressPostalCode, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddressPostalCode Then Return False
        End If

        If strAddressField.strAddressCountry.Length > 0 Then ' Country

            ACTFieldDescriptor = ACTFM.Contacts.GetContactFieldDescriptor(strAddressField.strAddressCountry, True)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            strAddrDB = ACTFieldDescriptor.GetValue(ACT_Contact_Record)
            If Err.Number <> 0 Then
                Err.Clear()
                Return False
            End If

            If Len(strAddrDB) = 0 Then strAddrDB = ""
            If strAddrDB <> strAddressCountry Then Return False
        End If

ExitHere:
        Return True

ErrHandler:
        PCRM_Status_Handling_Module("Error at: " & ACT_Field_Name & " on check if address is the same. Err: " & Err.Description)
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Returns True when the contact's group memberships match the comma-separated Outlook
    ''' categories, and False when they differ.
    ''' </summary>
    Public Function Check_If_Categories_Are_The_Same_As_Groups(ByRef ACT_Contact_Record As Act.Framework.Contacts.Contact, ByVal strCategories As String, ByVal iUserIndex As Integer) As Boolean

        ' ***************************************************************************************************************************
        ' *** Boolean Function expects the categories or groups as the case may be and returns a True or False depending if changed.
        ' *** This Function is called from Module Main under Update_right_to_ACT function under categories or groups as the case may
        ' *** be If address found and a change sense last sync has been identified, if no change is identified it will pass back a
        ' *** False value.
        ' ***************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim strCategoriesArray() As String = Nothing
        Dim strGroupsArray() As Group_Membership_Record = Nothing
        Dim intIndex As Integer
        Dim intIndex2 As Integer
        Dim bolChanges As Boolean
        Dim iTotalCat As Integer
        Dim iTotalGroups As Integer
        Dim strErrorMessage As String = ""

        Create_Array_From_Group_Memberships(strGroupsArray, iTotalGroups, ACT_Contact_Record)
        Create_Array_From_Delimited_String(strCategoriesArray, iTotalCat, strCategories, ",")

        ' A count mismatch means changed, with two exceptions when the user's
        ' bolGroupMatchToOutlook setting is on: no categories at all counts as unchanged, and a
        ' single category equal to the configured group name counts as unchanged. A single
        ' category that is not that name falls through to the membership loop below.
        If iTotalCat <> iTotalGroups Then
            If User_Database_Settings(iUserIndex).bolGroupMatchToOutlook Then
                Select Case iTotalCat
                    Case 0 : Return True
                    Case 1
                        If strCategoriesArray(0) = User_Database_Settings(iUserIndex).strGroupName Then
                            Return True
                        End If
                    Case Else : Return False
                End Select
            Else
                Return False
            End If
        End If


        ' Every category must equal some group's full path, ignoring case. Groups are not used up,
        ' so a repeated category can match the same group twice, and groups with no category are
        ' not checked here. An error inside this function returns True, which means unchanged.
        For intIndex = 0 To iTotalCat - 1

            bolChanges = False

            For intIndex2 = 0 To iTotalGroups - 1

                If UCase(strCategoriesArray(intIndex)) = UCase(strGroupsArray(intIndex2).Group_Full_Path_Name) Then
                    bolChanges = True
                    Exit For
                End If
            Next intIndex2

            If bolChanges = False Then
                Return False
            End If
        Next intIndex

ExitHere:
        Return True

ErrHandler:
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Returns True when the comma-separated categories match the semicolon-separated ID status
    ''' list, and False when they differ.
    ''' </summary>
    Public Function Check_If_Categories_Are_The_Same_As_IDStatus(ByVal strACTIDStatus As String, ByVal strCategories As String, ByVal iUserIndex As Integer) As Boolean

        ' ***************************************************************************************************************************
        ' *** Boolean Function expects the categories or groups as the case may be and returns a True or False depending if changed.
        ' *** 2013.04.06: Modified version of Check_If_Categories_Are_The_Same_As_Groups to handle IDStatus of Org, Person, Team, etc.
        ' ***************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim strCategoriesArray() As String = Nothing
        Dim strACTIDStatusArray() As String = Nothing
        Dim intIndex As Integer
        Dim intIndex2 As Integer
        Dim bolChanges As Boolean
        Dim iTotalCat As Integer
        Dim iTotalACTIDStatusEntries As Integer
        Dim strErrorMessage As String = ""

        ' ID status entries are split on ";" while categories are split on ","; the two callers'
        ' formats must keep these delimiters.
        Create_Array_From_Delimited_String(strACTIDStatusArray, iTotalACTIDStatusEntries, strACTIDStatus, ";")
        Create_Array_From_Delimited_String(strCategoriesArray, iTotalCat, strCategories, ",")

        ' A different number of entries always counts as changed. With equal counts, each category
        ' must appear among the ID status entries, ignoring case.
        If iTotalCat <> iTotalACTIDStatusEntries Then
            Return False
        End If


        For intIndex = 0 To iTotalCat - 1

            bolChanges = False

            For intIndex2 = 0 To iTotalACTIDStatusEntries - 1

                If UCase(strCategoriesArray(intIndex)) = UCase(strACTIDStatusArray(intIndex2)) Then
                    bolChanges = True
                    Exit For
                End If
            Next intIndex2

            If bolChanges = False Then
                Return False
            End If
        Next intIndex

ExitHere:
        Return True

ErrHandler:
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Fills the array with static group memberships first and then dynamic ones, each list sorted
    ''' by hierarchy level ascending. The array is kept one slot longer than iTotalGroups.
    ''' </summary>
    Public Sub Create_Array_From_Group_Memberships(ByRef strGroupsArray() As Group_Membership_Record, ByRef iTotalGroups As Integer, ByRef ACT_Contact_Item As Act.Framework.Contacts.Contact)

        ' *****************************************************************************************************************************************
        ' *** Subroutine expects the global Groups memberships array to be passed ByRef to be filled with the Groups of the current Contact
        ' *****************************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim ACTGroupFieldDescriptor As Act.Framework.Groups.GroupFieldDescriptor
        Dim ACTGroupList As Act.Framework.Groups.GroupList
        Dim ACTGroup As Act.Framework.Groups.Group
        Dim strGroupFullPath As String
        Dim ACTSortField(0) As Act.Shared.Collections.SortCriteria

        ' The count is reset before any lookup, so an error part way through leaves only the
        ' groups loaded so far.
        iTotalGroups = 0 ' Initialise groups counter to zero

        ReDim strGroupsArray(0) ' Prepare empty array

        ACTGroupFieldDescriptor = ACTFM.Groups.GetGroupFieldDescriptor("TBL_GROUP.HIERLEVEL") ' Prepare group Sort field
        ACTSortField(0) = New Act.Shared.Collections.SortCriteria(ACTGroupFieldDescriptor, System.ComponentModel.ListSortDirection.Ascending)

        ACTGroupList = ACTFM.Groups.GetGroupsByStaticContact(ACT_Contact_Item, ACTSortField)
        If ACTGroupList Is Nothing Then
            iTotalGroups = 0
        Else
            If ACTGroupList.Count = 0 Then
                iTotalGroups = 0
            Else
                For Each ACTGroup In ACTGroupList
                    iTotalGroups = iTotalGroups + 1
                    ReDim Preserve strGroupsArray(iTotalGroups)
                    strGroupFullPath = Find_Absolute_Group_Path(ACTGroup) ' Get the full path of the current Group
                    strGroupsArray(iTotalGroups - 1).Group_Name = ACTGroup.Name ' Load the Group name
                    strGroupsArray(iTotalGroups - 1).Group_Full_Path_Name = strGroupFullPath ' Load the Group name in it's DB relative path
                    strGroupsArray(iTotalGroups - 1).Group_Name_ID = ACTGroup.ID ' Load the Group ID for ease of finding it
                    strGroupsArray(iTotalGroups - 1).Group_Parent_ID = ACTGroup.ParentID
                    ' iAction 2 marks the entry as not yet checked against the Outlook categories.
                    strGroupsArray(iTotalGroups - 1).iAction = 2 ' Set flag that it has not yet been checked for consistency with Outlook Categories
                Next ACTGroup
            End If
        End If

        ' * Now look for Dynamic Memberships

        ACTGroupList = ACTFM.Groups.GetContactDynamicGroupMembership(ACT_Contact_Item, ACTSortField)
        ' With no dynamic groups, the sub returns with only the static memberships counted above.
        If ACTGroupList Is Nothing Then
            Exit Sub
        Else
            If ACTGroupList.Count = 0 Then
                Exit Sub
            Else
                For Each ACTGroup In ACTGroupList
                    iTotalGroups = iTotalGroups + 1
                    ReDim Preserve strGroupsArray(iTotalGroups)
                    strGroupFullPath = Find_Absolute_Group_Path(ACTGroup) ' Get the full path of the current Group
                    strGroupsArray(iTotalGroups - 1).Group_Name = ACTGroup.Name ' Load the Group name
                    strGroupsArray(iTotalGroups - 1).Group_Full_Path_Name = strGroupFullPath ' Load the Group name in it's DB relative path
                    strGroupsArray(iTotalGroups - 1).Group_Name_ID = ACTGroup.ID ' Load the Group ID for ease of finding it
                    strGroupsArray(iTotalGroups - 1).Group_Parent_ID = ACTGroup.ParentID
                    strGroupsArray(iTotalGroups - 1).iAction = 2 ' Set flag that it has not yet been checked for consistency with Outlook Categories
                Next ACTGroup
            End If
        End If

ExitHere:
        Exit Sub

ErrHandler: ' Unexpected error handling
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' Splits strCategories on strStringDelimiter into trimmed, non-empty entries and returns how
    ''' many there are in iTotalCat. Any error returns whatever count had been reached.
    ''' </summary>
    Public Sub Create_Array_From_Delimited_String(ByRef strCategoriesArray() As String, ByRef iTotalCat As Integer, ByVal strCategories As String, ByVal strStringDelimiter As String)

        ' ****************************************************************************************************************************
        ' *** Subroutine expects a delimited String and splits it into a String Array returned to caller
        ' ****************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim iFirstComma As Integer
        Dim strTempCategory As String

        ' Empty input gives a count of 0 and a one-slot array, so callers must use iTotalCat
        ' rather than the array bounds.
        If Len(strCategories) = 0 Then
            iTotalCat = 0 ' No categories for supplied contact so set categories counter to 0
            ReDim strCategoriesArray(0) ' Prepare empty array
            Exit Sub
        End If

        strCategories = Trim(strCategories) ' Clean any leading or trailing blanks

        iTotalCat = 0 ' Initialise categories counter to 0
        ReDim strCategoriesArray(0) ' Prepare empty array

        ' InStr is 1-based and returns 0 when the delimiter is absent, which sends the input to
        ' the single-entry branch below.
        iFirstComma = InStr(strCategories, strStringDelimiter)

        If iFirstComma > 0 Then

            Do While iFirstComma > 0

                ' Each token is trimmed, and empty tokens are dropped. For example, "Red, ,Blue
                ' ,Green" gives Red, Blue, Green with a count of 3.
                strTempCategory = Trim(Left(strCategories, iFirstComma - 1)) ' Clean any leading or trailing blanks category name
                If Len(strTempCategory) > 0 Then
                    iTotalCat = iTotalCat + 1
                    ReDim Preserve strCategoriesArray(iTotalCat)
                    strCategoriesArray(iTotalCat - 1) = strTempCategory
                End If
                ' This removes the token and its delimiter. For "Red,Blue", iFirstComma is 4, so
                ' the rightmost 8 - 4 = 4 characters ("Blue") remain.
                strCategories = Trim(Right(strCategories, strCategories.Length - iFirstComma)) ' Clean any leading blanks in default category list
                iFirstComma = InStr(strCategories, strStringDelimiter)
            Loop

            If Len(strCategories) > 0 Then ' Add the last category that has no delimiter after it to the array

                strTempCategory = strCategories
                If Len(strTempCategory) > 0 Then
                    iTotalCat = iTotalCat + 1
                    ReDim Preserve strCategoriesArray(iTotalCat)
                    strCategoriesArray(iTotalCat - 1) = strTempCategory
                End If
            End If
            ' The list is sorted only when a delimiter was found. The array is always one slot
            ' longer than iTotalCat, and that spare slot is left out of the sort.
            Array.Sort(strCategoriesArray, 0, iTotalCat)

        Else

            If Len(strCategories) > 0 Then
                iTotalCat = iTotalCat + 1
                ReDim strCategoriesArray(iTotalCat)
                strCategoriesArray(iTotalCat - 1) = strCategories
            End If

        End If

ExitHere:
        Exit Sub

ErrHandler: ' Unexpected error handling
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' The checksum is the text length after removing spaces, CR and LF, so differences in line
    ''' endings or spacing don't count as a change. For example, "a b" &amp; vbCrLf &amp; "c"
    ''' becomes "abc" and gives 3. Nothing or an empty string gives 0.
    ''' </summary>
    Public Function Calculate_Body_Text_Checksum(ByVal strBodyText As String) As Integer

        ' ****************************************************************************************************************************
        ' *** Function expects a text string and calculates and returns a value that will not change due to different line endings
        ' *** etc as a checksum.
        ' ****************************************************************************************************************************

        If strBodyText Is Nothing Then
            Return 0
        End If

        If Len(strBodyText) = 0 Then
            Return 0
        End If

        Dim strCleanBodyText As String

        strCleanBodyText = strBodyText
        strCleanBodyText = Replace(strCleanBodyText, " ", "")
        strCleanBodyText = Replace(strCleanBodyText, vbCr, "")
        strCleanBodyText = Replace(strCleanBodyText, vbLf, "")

        Return Len(strCleanBodyText)

    End Function

    ''' <summary>
    ''' The checksum is the sum of the digit characters, and other characters are ignored. For
    ''' example, "0412-345" gives 0+4+1+2+3+4+5 = 19. Leading zeros add nothing, so "012" and "12"
    ''' both give 3. Nothing gives 0.
    ''' </summary>
    Public Function Calculate_Numeric_String_Checksum(ByVal strNumericString As Object) As Integer

        ' ****************************************************************************************************************************
        ' *** Function expects a numeric string and calculates and returns a value that will not change due to different non numeric
        ' *** characters.  Strips out leading zeros.
        ' ****************************************************************************************************************************

        If strNumericString Is Nothing Then
            Return 0
        End If

        Dim iCntr1 As Integer
        Dim iCntr2 As Integer
        Dim strWorkingString As String

        strWorkingString = strNumericString.ToString

        For iCntr1 = 1 To Len(strNumericString)
            If IsNumeric(Mid(strWorkingString, iCntr1, 1)) Then
                iCntr2 = iCntr2 + CInt(Mid(strWorkingString, iCntr1, 1))
            End If
        Next iCntr1

        Return iCntr2

    End Function

    ''' <summary>
    ''' Body is read through late binding, so any object with a Body property is accepted. The
    ''' checksum is taken from the cleaned text, not from the raw body.
    ''' </summary>
    Public Function Calculate_Calendar_Checksum(ByVal OutlookCalendarRecord As Object, ByVal bolIsTask As Boolean) As Integer

        ' ****************************************************************************************************************************
        ' *** Function expects an Outlook Calendar Item and calculates and returns a value that will not change due to different line
        ' *** endings etc as a checksum
        ' ****************************************************************************************************************************

        Return Calculate_Body_Text_Checksum(Get_Clean_Text_From_Body(OutlookCalendarRecord.Body, bolIsTask).strCleanText)

    End Function

    ''' <summary>
    ''' This always cleans the body as a task, unlike the calendar version, which uses the caller's
    ''' flag.
    ''' </summary>
    Public Function Calculate_Task_Checksum(ByVal OutlookTaskRecord As Object) As Integer

        ' ****************************************************************************************************************************
        ' *** Function expects an Outlook Task Item and calculates and returns a value that will not change due to different line
        ' *** endings etc as a checksum
        ' ****************************************************************************************************************************

        Return Calculate_Body_Text_Checksum(Get_Clean_Text_From_Body(OutlookTaskRecord.Body, True).strCleanText)

    End Function

    ''' <summary>
    ''' A missing sync record, or a CheckedWithACT value other than True, returns False, so the item
    ''' is treated as not yet checked.
    ''' </summary>
    Public Function Checked_Calendar_Item_For_ACT_Consistency(ByVal strACTID As String) As Boolean

        ' **********************************************************************************************************************
        ' *** Function Expects an ACT ID.  It returns if the Calendar record was checked for LookupKey changes or not
        ' *** Tasks are actually stored in rstActivitiesSyncDB so in the case of a Task, the IsTask flag will be True
        ' *** and the Task Id will also be present in the record. Otherwise it is a standard ACT Activity or Lead
        ' **********************************************************************************************************************

        On Error GoTo ErrHandler

        Dim bolChecked As Boolean
        Dim rst As ADODB.Recordset

        rst = rstActivitiesSyncDB
        ' Find_Record_In_Recordset moves the shared recordset, and rst refers to that same
        ' recordset, so EOF here reflects the result of the search.
        Find_Record_In_Recordset(rstActivitiesSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            If rst.Fields("CheckedWithACT").Value = True Then
                bolChecked = True
            Else
                bolChecked = False
            End If
        Else
            bolChecked = False
        End If

        rst = Nothing

ExitHere:
        Return bolChecked

ErrHandler:
        PCRM_Status_Handling_Module("Error Checked_Calendar_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Function

    ''' <summary>
    ''' Does nothing when no sync record matches strACTID.
    ''' </summary>
    Public Sub Set_Calendar_Item_For_ACT_Consistency(ByVal strACTID As String, ByVal bolTrueOrFalse As Boolean)

        ' **********************************************************************************************************************************
        ' *** Subroutine Expects an ACT ID.  It sets the record CheckedWithACT Flag to True or False
        ' *** Tasks in ACT are actually stored in rstActivitiesSyncDB so in the case of a Task, the IsTask flag will be True
        ' *** and the Task Id will also be present in the record. Otherwise it is a standard ACT Activity or Lead
        ' **********************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim rst As ADODB.Recordset

        rst = rstActivitiesSyncDB

        Find_Record_In_Recordset(rstActivitiesSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            rst.Fields("CheckedWithACT").Value = bolTrueOrFalse
            ' The change is saved first and then the recordset is requeried so later reads see the
            ' stored flag. Requery also moves the cursor back to the start.
            rst.Update()
            rst.Requery()
        End If

        rst = Nothing

ExitHere:
        Exit Sub

ErrHandler:
        PCRM_Status_Handling_Module("Set_Calendar_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' A missing contact sync record returns False.
    ''' </summary>
    Public Function Checked_Contact_Item_For_ACT_Consistency(ByVal strACTID As String) As Boolean

        ' **********************************************************************************************************************
        ' *** Function Expects an ACT ID.  It returns if the Contact record was checked for Lookup Key changes or not
        ' **********************************************************************************************************************

        On Error GoTo ErrHandler

        Dim bolChecked As Boolean
        Dim rst As ADODB.Recordset

        rst = rstContactSyncDB
        Find_Record_In_Recordset(rstContactSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            If rst.Fields("CheckedWithACT").Value = True Then
                bolChecked = True
            Else
                bolChecked = False
            End If
        Else
            bolChecked = False
        End If

        rst = Nothing

ExitHere:
        Return bolChecked

ErrHandler:
        PCRM_Status_Handling_Module("Error Checked_Contact_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Function

    Public Sub Set_Contact_Item_For_ACT_Consistency(ByVal strACTID As String, ByVal bolTrueOrFalse As Boolean)

        ' **********************************************************************************************************************************
        ' *** Subroutine Expects an ACT ID.  It sets the CheckedWithACT record flag to True or False
        ' **********************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim rst As ADODB.Recordset

        rst = rstContactSyncDB

        Find_Record_In_Recordset(rstContactSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            rst.Fields("CheckedWithACT").Value = bolTrueOrFalse
            rst.Update()
            rst.Requery()
        End If

        rst = Nothing

ExitHere:
        Exit Sub

ErrHandler:
        PCRM_Status_Handling_Module("Set_Contact_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' Reads rstTasksSyncDB. A missing record returns False.
    ''' </summary>
    Public Function Checked_Task_Item_For_ACT_Consistency(ByVal strACTID As String) As Boolean

        ' **********************************************************************************************************************
        ' *** Function Expects an ACT Activity Id.  It returns if the Activity record was checked for Lookup Key or not
        ' **********************************************************************************************************************

        On Error GoTo ErrHandler

        Dim bolChecked As Boolean
        Dim rst As ADODB.Recordset

        rst = rstTasksSyncDB
        Find_Record_In_Recordset(rstTasksSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            If rst.Fields("CheckedWithACT").Value = True Then
                bolChecked = True
            Else
                bolChecked = False
            End If
        Else
            bolChecked = False
        End If

        rst = Nothing

ExitHere:
        Return bolChecked

ErrHandler:
        PCRM_Status_Handling_Module("Error Checked_Task_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Function

    Public Sub Set_Task_Item_For_ACT_Consistency(ByVal strACTID As String, ByVal bolTrueOrFalse As Boolean)

        ' **********************************************************************************************************************************
        ' *** Subroutine Expects an ACT Activity Id.  It sets the CheckedWithACT record flag to True or False
        ' **********************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim rst As ADODB.Recordset

        rst = rstTasksSyncDB

        Find_Record_In_Recordset(rstTasksSyncDB, strACTID, False, "", False)

        If Not rst.EOF Then
            rst.Fields("CheckedWithACT").Value = bolTrueOrFalse
            rst.Update()
            rst.Requery()
        End If

        rst = Nothing

ExitHere:
        Exit Sub

ErrHandler:
        PCRM_Status_Handling_Module("Set_Task_Item_For_ACT_Consistency. Error: " & Err.Description)
        Resume ExitHere

    End Sub

    ''' <summary>
    ''' Sets SyncCounter to 0 on every record. Nothing is done when no recordset is passed.
    ''' </summary>
    Public Sub Reset_Sync_Counter_For_Recordset(ByVal iUserIndex As Integer, Optional ByRef rstRecordset As Recordset = Nothing)

        ' ********************************************************************************************************************************
        ' *** Subroutine Resets the SyncCounter field to zero for all records in a recordset
        ' *** The SNC field is critical for determining if a record has been changed, added or deleted.
        ' *** If users start fiddling with the data tables we end up with a record that has no SNC entered.
        ' *** This sub should be called in the Close Com Servers function clean up time.
        ' *** It should also be run each time the Main process finishes, say at hours = midnight or just past
        ' *** It will reset the iValue to 0.  When the main process starts again all new records will register their iValue(s)
        ' ********************************************************************************************************************************

        On Error GoTo ErrHandler

        Dim iCntr1 As Integer

        If rstRecordset Is Nothing Then Exit Sub

        ' The BOF guard skips MoveFirst on an empty recordset, where it would raise an error.
        If Not rstRecordset.BOF Then rstRecordset.MoveFirst()

        ' The loop runs RecordCount times, so it needs a cursor that reports a real record count.
        ' If an error stops the loop part way, later records keep their old counter.
        For iCntr1 = 1 To rstRecordset.RecordCount
            rstRecordset.Fields("SyncCounter").Value = 0
            rstRecordset.Update()
            rstRecordset.MoveNext()
        Next

        ' Requery reloads the saved values and returns the cursor to the first record.
        rstRecordset.Requery() ' So all the new fields are available

ExitHere:
        Exit Sub

ErrHandler:
        PCRM_Status_Handling_Module("Error on reset sync counter for Recordset. Err: " & Err.Description)
        Resume ExitHere

    End Sub

End Module
