' Helpers for filing emails into the Act! framework. One function picks the history type for an
' email: the first of its categories that resolves to a history type, or otherwise the user's
' inbox or sent-items default. Another strips a configured tag from a subject line and caps it at
' 250 characters. Several functions build Act! lookup criteria arrays that match an email address,
' first name or last name. The last extracts an SMTP address from a Redemption recipient. Most
' functions read per-user settings through `User_Database_Settings(iUserIndex)` or module-level
' criteria column values, and they return Nothing or "" on failure instead of throwing.
Imports Act.Framework
Imports Act.Framework.Histories
Imports Act.Framework.Lookups
Imports Redemption

Partial Module EmailIntegrationModule

    ''' <summary>
    ''' Picks a history type in one of three ways. If category parsing is off, it returns the
    ''' per-user default for the folder. If parsing is on, it returns the first parsed category that
    ''' `ACTFM.Histories.GetHistoryType` resolves, and falls back to the folder default when there
    ''' are no categories or none resolve. For example, with categories {"Foo","Call"}, if "Foo"
    ''' throws or yields Nothing and "Call" resolves, the "Call" type is returned.
    ''' </summary>
    Public Function Get_Email_History_Type_From_Email_Parameters(ByVal iUserIndex As Integer, ByVal strCategories As String, ByVal bolIsInboxEmail As Boolean) As HistoryType

        ' Starts as Nothing so the `IsNothing` test after parsing can tell whether any categories
        ' were produced.
        Dim strThisCategory() As String = Nothing
        Dim j As Integer
        Dim MyHistoryType As HistoryType = Nothing

        On Error GoTo Get_Email_History_Type_From_Email_Parameters_Error

        ' This per-user flag alone decides whether categories are consulted; when it is off,
        ' `strCategories` is ignored entirely.
        If User_Database_Settings(iUserIndex).EmailIntegration.bolParseCategoriesForHistoryType = True Then
            ' The array is tested for Nothing straight after this call, so an email whose
            ' categories yield no array falls back to the folder default.
            Call Parse_Categories_To_Array(strThisCategory, strCategories)
            If IsNothing(strThisCategory) = True Then
                If bolIsInboxEmail = True Then
                    Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actInboxHistoryType
                Else 'Sent Items Folder
                    Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actSentItemsHistoryType
                End If
            Else
                ' Categories are tried in array order, and the first one that resolves wins, so
                ' the order matters when several categories are valid history type names.
                For j = 0 To UBound(strThisCategory)
                    ' An unknown category name may raise an error, so errors are cleared inline
                    ' here instead of jumping to the handler, which would abandon the search and
                    ' skip the fallback.
                    On Error Resume Next
                    MyHistoryType = ACTFM.Histories.GetHistoryType(strThisCategory(j))
                    If Err.Number <> 0 Then
                        Err.Clear()
                        ' Forces a failed lookup to count as "not found", so the loop moves on to
                        ' the next category.
                        MyHistoryType = Nothing
                    End If

                    ' Leaving as soon as a type resolves keeps `MyHistoryType` holding that first
                    ' match, because later iterations would overwrite it.
                    If IsNothing(MyHistoryType) = False Then Exit For
                Next j

                ' Restores the normal handler, so any error after the loop is logged instead of
                ' silently skipped.
                On Error GoTo Get_Email_History_Type_From_Email_Parameters_Error

                ' Reached when every category failed to resolve, so the email gets the same
                ' default as an email with no categories.
                If IsNothing(MyHistoryType) = True Then
                    If bolIsInboxEmail = True Then
                        Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actInboxHistoryType
                    Else
                        Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actSentItemsHistoryType
                    End If
                Else
                    Get_Email_History_Type_From_Email_Parameters = MyHistoryType
                End If
            End If
        Else
            If bolIsInboxEmail = True Then
                Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actInboxHistoryType
            Else
                Get_Email_History_Type_From_Email_Parameters = User_Database_Settings(iUserIndex).EmailIntegration.actSentItemsHistoryType
            End If
        End If

' The error handler resumes here, so after an error the caller gets whatever return value had been
' assigned before it, which may be Nothing.
Get_Email_History_Type_From_Email_Parameters_Resume_Next:

        Exit Function

Get_Email_History_Type_From_Email_Parameters_Error:

        ' Logging depends on the global `Current_Database_Settings` debug flag, not the per-user
        ' settings; otherwise the error is dropped silently.
        If Current_Database_Settings.bolDebugUsernameEmail = True Then
            Call PCRM_Status_Handling_Module("Gewt_Email_History_Type_From_Email_Parameters: Error: " & Err.Description)
        End If
        Resume Get_Email_History_Type_From_Email_Parameters_Resume_Next

    End Function

    ''' <summary>
    ''' Removes a leading "Subject: " prefix, then repeatedly strips the user's configured tag,
    ''' compared case-insensitively, from the start or end until it no longer appears. It then
    ''' truncates to 250 characters and trims. For example, with the tag "[ACT]" placed before and
    ''' input "Subject: [ACT] [act] Hello", the prefix goes first, the next pass strips "[ACT]", the
    ''' following pass strips "[act]", and the loop stops on "Hello". A Nothing subject comes back
    ''' as "".
    ''' </summary>
    Public Function Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line(ByVal strSubjectLine As String, ByVal iUserIndex As Integer) As String

        Dim bolResolved As Boolean

        ' `Len` returns 0 for Nothing, so this guard keeps `IndexOf` from being called on a null
        ' subject.
        If Len(strSubjectLine) > 0 Then
            ' Only an exact, case-sensitive "Subject: " at position 0 is removed, and only once.
            If strSubjectLine.IndexOf("Subject: ") = 0 Then
                ' 9 is the length of "Subject: ", so the `Right` call keeps everything after the
                ' prefix.
                strSubjectLine = Right(strSubjectLine, strSubjectLine.Length - 9)
            End If
        End If

        bolResolved = False

        ' The tag must be non-empty: with a zero-length tag the comparison would match on every
        ' pass without shortening the string, and the loop would never end.
        If User_Database_Settings(iUserIndex).EmailIntegration.bolIntegratedEmailsTagEnabled = True AndAlso Len(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) > 0 Then
            ' Looping removes stacked copies of the tag. Each pass either shortens the subject or
            ' sets `bolResolved`, so the loop ends once the subject no longer starts or ends with
            ' the tag, including when it becomes shorter than the tag or empty.
            Do Until bolResolved = True
                ' 0 means the tag sits at the start of the subject; any other value is treated as
                ' a tag at the end.
                If User_Database_Settings(iUserIndex).EmailIntegration.iTagBeforeOrAfter = 0 Then
                    If UCase(Left(strSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length)) = UCase(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) Then
                        'Remove the tag from the subject line...
                        strSubjectLine = Trim(Right(strSubjectLine, strSubjectLine.Length - User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length))
                    Else
                        bolResolved = True
                    End If
                Else
                    ' Checks the end of the subject; the `Trim` after each removal lets a tag
                    ' separated from the text by spaces be found on the next pass.
                    If UCase(Right(strSubjectLine, User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length)) = UCase(User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag) Then
                        'Remove the tag from the subject line...
                        strSubjectLine = Trim(Left(strSubjectLine, strSubjectLine.Length - User_Database_Settings(iUserIndex).EmailIntegration.strIntegratedEmailsTag.Length))
                    Else
                        bolResolved = True
                    End If
                End If
            Loop
        End If

        ' The cap is applied after tag removal, so tags do not count toward the 250 characters.
        If Len(strSubjectLine) > 250 Then
            strSubjectLine = Left(strSubjectLine, 250)
        End If

        ' The final `Trim` can leave the result shorter than 250 when the cut lands before
        ' trailing spaces.
        Remove_Tags_And_Whatnot_From_EMAIL_Subject_Line = Trim(strSubjectLine)

    End Function

    ''' <summary>
    ''' Returns an array of `TotalEmailDescriptors` criteria, each testing one of the first N column
    ''' arguments for equality with `strEmailAddress`. Every element except the last carries
    ''' `LogicalOperator.Or` and the last carries `None`, so the lookup accepts a match in any of
    ''' those columns. For example, with 3 the array is Column1=address Or Column2=address Or
    ''' Column3=address(None). Columns beyond N are ignored, and a count outside 1 to 10 returns
    ''' Nothing.
    ''' </summary>
    Public Function Create_ACT_Lookup_Criteria(ByVal strEmailAddress As String, ByVal TotalEmailDescriptors As Integer, Optional ByRef LookupCriteriaColumn1 As Object = Nothing, Optional ByRef LookupCriteriaColumn2 As Object = Nothing, Optional ByRef LookupCriteriaColumn3 As Object = Nothing, Optional ByRef LookupCriteriaColumn4 As Object = Nothing, Optional ByRef LookupCriteriaColumn5 As Object = Nothing, Optional ByRef LookupCriteriaColumn6 As Object = Nothing, Optional ByRef LookupCriteriaColumn7 As Object = Nothing, Optional ByRef LookupCriteriaColumn8 As Object = Nothing, Optional ByRef LookupCriteriaColumn9 As Object = Nothing, Optional ByRef LookupCriteriaColumn10 As Object = Nothing) As Act.Framework.Lookups.Criteria()

        On Error GoTo Create_ACT_Lookup_Criteria_Error

        ' Each case sizes the array as count minus one, because VB array bounds are upper indexes;
        ' for example, `Case 4` declares `MyLookupCriteria(3)`, which holds four elements.
        Select Case TotalEmailDescriptors
            Case 1
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                ' A single criterion has nothing to chain to, so it uses `None` instead of `Or`.
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 2
                Dim MyLookupCriteria(1) As Act.Framework.Lookups.Criteria
                ' From two columns on, the `Or` elements come first and the `None` element closes
                ' the chain; keep that pattern when adding a case.
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 3
                Dim MyLookupCriteria(2) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 4
                Dim MyLookupCriteria(3) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 5
                Dim MyLookupCriteria(4) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 6
                Dim MyLookupCriteria(5) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(5) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 7
                Dim MyLookupCriteria(6) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(5) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(6) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn7, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 8
                Dim MyLookupCriteria(7) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(5) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(6) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn7, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(7) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn8, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 9
                Dim MyLookupCriteria(8) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(5) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(6) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn7, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(7) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn8, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(8) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn9, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 10
                Dim MyLookupCriteria(9) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(1) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(2) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(3) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(4) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(5) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(6) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn7, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(7) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn8, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(8) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.Or, 0, 0, LookupCriteriaColumn9, Lookups.OperatorEnum.Equals, strEmailAddress)
                MyLookupCriteria(9) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupCriteriaColumn10, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
        End Select

' Each successful case returns directly, so this point is reached only after an error or when the
' count matched no case, and both paths give Nothing.
Create_ACT_Lookup_Criteria_Resume_Next:

        Exit Function

Create_ACT_Lookup_Criteria_Error:

        ' Sets the result explicitly so a caller sees Nothing for a failed build instead of a
        ' partial array.
        Create_ACT_Lookup_Criteria = Nothing
        Resume Create_ACT_Lookup_Criteria_Resume_Next

    End Function

    ''' <summary>
    ''' Builds a one-element criteria array matching `strEmailAddress` against a single column
    ''' chosen by `iEmailDescriptor`. The column comes from the module-level
    ''' `LookupEmailCriteriaColumn1` to `LookupEmailCriteriaColumn10` values, not from parameters,
    ''' so those must be set before calling. For example, 4 gives one `None` criterion on
    ''' `LookupEmailCriteriaColumn4`. Values outside 1 to 10 return Nothing.
    ''' </summary>
    Public Function Create_ACT_Lookup_Criteria_For_One_Column_Only(ByVal strEmailAddress As String, ByVal iEmailDescriptor As Integer) As Act.Framework.Lookups.Criteria()

        On Error GoTo Create_ACT_Lookup_Criteria_For_One_Column_Only_Error

        ' Unlike `Create_ACT_Lookup_Criteria`, the number here picks which column to use, not how
        ' many; every case yields exactly one element.
        Select Case iEmailDescriptor
            Case 1
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn1, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 2
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn2, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 3
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn3, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 4
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn4, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 5
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn5, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 6
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn6, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 7
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn7, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 8
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn8, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 9
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn9, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
            Case 10
                Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
                MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupEmailCriteriaColumn10, Lookups.OperatorEnum.Equals, strEmailAddress)
                Return MyLookupCriteria
        End Select

' Reached only on error or when `iEmailDescriptor` falls outside 1 to 10, so the caller gets
' Nothing in both cases.
Create_ACT_Lookup_Criteria_For_One_Column_Only_Resume_Next:

        Exit Function

Create_ACT_Lookup_Criteria_For_One_Column_Only_Error:

        ' An explicit Nothing lets callers test a single result for a failed build.
        Create_ACT_Lookup_Criteria_For_One_Column_Only = Nothing
        Resume Create_ACT_Lookup_Criteria_For_One_Column_Only_Resume_Next

    End Function

    ''' <summary>
    ''' Returns a single `Equals` criterion on the module-level `LookupLastNameCriteria` column with
    ''' `strLast` as the value, or Nothing if constructing it raises an error.
    ''' </summary>
    Public Function Create_ACT_Lookup_Criteria_For_Lastname(ByVal strLast As String) As Act.Framework.Lookups.Criteria()

        On Error GoTo Create_ACT_Lookup_Criteria_For_Lastname_Error

        Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
        ' `None` is used because this criterion is the whole lookup and nothing is chained after
        ' it.
        MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupLastNameCriteria, Lookups.OperatorEnum.Equals, strLast)
        Return MyLookupCriteria

Create_ACT_Lookup_Criteria_For_Lastname_Resume_Next:

        Exit Function

Create_ACT_Lookup_Criteria_For_Lastname_Error:

        ' Callers must handle Nothing here, since an error leaves no array at all.
        Create_ACT_Lookup_Criteria_For_Lastname = Nothing
        Resume Create_ACT_Lookup_Criteria_For_Lastname_Resume_Next

    End Function

    ''' <summary>
    ''' Same shape as the last-name builder, but it matches `strFirst` against the module-level
    ''' `LookupFirstNameCriteria` column.
    ''' </summary>
    Public Function Create_ACT_Lookup_Criteria_For_FirstName(ByVal strFirst As String) As Act.Framework.Lookups.Criteria()

        On Error GoTo Create_ACT_Lookup_Criteria_For_FirstName_Error

        Dim MyLookupCriteria(0) As Act.Framework.Lookups.Criteria
        MyLookupCriteria(0) = New Act.Framework.Lookups.Criteria(Lookups.LogicalOperator.None, 0, 0, LookupFirstNameCriteria, Lookups.OperatorEnum.Equals, strFirst)
        Return MyLookupCriteria

Create_ACT_Lookup_Criteria_For_FirstName_Resume_Next:

        Exit Function

Create_ACT_Lookup_Criteria_For_FirstName_Error:

        ' An error yields Nothing instead of an array, as in the other criteria builders.
        Create_ACT_Lookup_Criteria_For_FirstName = Nothing
        Resume Create_ACT_Lookup_Criteria_For_FirstName_Resume_Next

    End Function

    ''' <summary>
    ''' Returns a trimmed address for a Redemption recipient and never throws. It prefers
    ''' `AddressEntry.SMTPAddress` and falls back to `Recipient.Address` only when reading
    ''' `SMTPAddress` throws; if both fail, it returns "". An `SMTPAddress` of Nothing does not
    ''' trigger the fallback: `Trim` turns it into "". The recipient is passed ByRef but never
    ''' reassigned.
    ''' </summary>
    Public Function Get_SMTP_Address_From_Recipient(ByRef RDOMyRecipient As Redemption.RDORecipient) As String

        Try
            ' Without an address entry there is no SMTP address to ask for, so the raw `Address`
            ' is the only source.
            If RDOMyRecipient.AddressEntry Is Nothing = True Then
                ' A Nothing address maps to "" so callers always get a string.
                If IsNothing(RDOMyRecipient.Address) = True Then
                    Get_SMTP_Address_From_Recipient = ""
                Else
                    Try
                        Get_SMTP_Address_From_Recipient = Trim(RDOMyRecipient.Address)
                    Catch ex As Exception
                        ' In VB a `Catch` also fills the legacy `Err` object, so clearing it keeps
                        ' a stale `Err.Number` from reaching callers that test `Err` after this
                        ' call.
                        Err.Clear()
                        Get_SMTP_Address_From_Recipient = ""
                    End Try
                End If
            Else
                Try
                    ' The SMTP form is tried first; it can throw for entries that cannot be
                    ' resolved, which sends control to the fallback below.
                    Get_SMTP_Address_From_Recipient = Trim(RDOMyRecipient.AddressEntry.SMTPAddress)
                Catch ex As Exception
                    Err.Clear()

                    Try
                        ' The fallback uses the recipient's raw `Address`, which may not be in
                        ' SMTP form.
                        Get_SMTP_Address_From_Recipient = Trim(RDOMyRecipient.Address)
                    Catch ex1 As Exception
                        Err.Clear()
                        Get_SMTP_Address_From_Recipient = ""
                    End Try
                End Try
            End If
        Catch ex2 As Exception
            ' The outer catch covers failures outside the inner blocks, such as a Nothing
            ' recipient making the `AddressEntry` access throw, and still returns "".
            Get_SMTP_Address_From_Recipient = ""
        End Try

    End Function

End Module
