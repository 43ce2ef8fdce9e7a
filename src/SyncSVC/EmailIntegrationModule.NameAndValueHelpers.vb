Partial Module EmailIntegrationModule

    ''' <summary>
    ''' The first name of a full name: the first word, or the word after the comma of
    ''' "Lastname, Firstname".
    ''' </summary>
    Public Function Get_Firstname(ByVal strFullName As String) As String
        Dim strName As String = Trim(Check_For_Null_String(strFullName))

        If InStr(strName, ",") > 0 Then
            strName = Trim(Mid(strName, InStr(strName, ",") + 1))
        End If
        If InStr(strName, " ") > 0 Then strName = Left(strName, InStr(strName, " ") - 1)
        Return strName
    End Function

    ''' <summary>
    ''' The last name of a full name: the last word, or the part before the comma of
    ''' "Lastname, Firstname". A single word is a last name.
    ''' </summary>
    Public Function Get_Lastname(ByVal strFullName As String) As String
        Dim strName As String = Trim(Check_For_Null_String(strFullName))

        If InStr(strName, ",") > 0 Then Return Trim(Left(strName, InStr(strName, ",") - 1))
        If InStrRev(strName, " ") > 0 Then Return Mid(strName, InStrRev(strName, " ") + 1)
        Return strName
    End Function

    ''' <summary>
    ''' Sets a text field of the contact. A value that ACT! refuses as too long is cut to 255
    ''' characters and set again.
    ''' </summary>
    Public Sub Set_ACT_Value_With_Size_Checking(ByRef Field_Record_Object As Object, ByVal ACT_Value As Object, ByRef ACT_Contact_Item As Act.Framework.Contacts.Contact)
        Try
            Field_Record_Object.SetValue(ACT_Contact_Item, ACT_Value)
        Catch ex As Exception
            Err.Clear()
            If Len(CStr(ACT_Value)) > 255 Then Field_Record_Object.SetValue(ACT_Contact_Item, Left(CStr(ACT_Value), 255))
        End Try
    End Sub

    ''' <summary>
    ''' Splits an Outlook categories string ("Customer, Call") into its trimmed categories;
    ''' Nothing when there are none.
    ''' </summary>
    Public Sub Parse_Categories_To_Array(ByRef strCategoryArray() As String, ByVal strCategories As String)
        Dim astrCategories() As String = Check_For_Null_String(strCategories).Split(New Char() {","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)

        strCategoryArray = Nothing
        For Each strCategory As String In astrCategories
            If Len(Trim(strCategory)) = 0 Then Continue For
            If strCategoryArray Is Nothing Then ReDim strCategoryArray(0) Else ReDim Preserve strCategoryArray(UBound(strCategoryArray) + 1)
            strCategoryArray(UBound(strCategoryArray)) = Trim(strCategory)
        Next
    End Sub

End Module
