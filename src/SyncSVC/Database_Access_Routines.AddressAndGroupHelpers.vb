Partial Module Database_Access_Routines

    ''' <summary>
    ''' Releases a COM object (ADO recordset, Redemption item). An object that is not COM holds no
    ''' COM reference, so there is nothing to release.
    ''' </summary>
    Public Sub Release_Com_Object(ByVal objComObject As Object)
        If System.Runtime.InteropServices.Marshal.IsComObject(objComObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(objComObject)
    End Sub

    ''' <summary>
    ''' The group's path from the top group down, for example "Clients\Europe\Paris".
    ''' </summary>
    Public Function Find_Absolute_Group_Path(ByRef ACTGroup As Act.Framework.Groups.Group) As String
        Dim strPath As String = ACTGroup.Name
        Dim ParentID As Guid = ACTGroup.ParentID
        Dim aGroup(0) As Guid
        Dim ParentGroups As Act.Framework.Groups.GroupList
        Dim iDepth As Integer

        Try
            ' The depth limit stops a loop in a damaged group tree.
            Do While ParentID <> Guid.Empty And iDepth < 100
                aGroup(0) = ParentID
                ParentGroups = ACTFM.Groups.GetGroupsByID(Nothing, aGroup)
                If ParentGroups Is Nothing OrElse ParentGroups.Count = 0 Then Exit Do
                strPath = ParentGroups(0).Name & "\" & strPath
                ParentID = ParentGroups(0).ParentID
                iDepth += 1
            Loop
        Catch ex As Exception
            Err.Clear()
        End Try
        Return strPath
    End Function

    ''' <summary>
    ''' The lines of a street address as Outlook holds it, one line per CR LF.
    ''' </summary>
    Public Function Get_First_Line_From_Address(ByVal strAddressStreet As String) As String
        Return Get_Address_Line(strAddressStreet, 0, False)
    End Function

    Public Function Get_Second_Line_From_Address(ByVal strAddressStreet As String) As String
        Return Get_Address_Line(strAddressStreet, 1, False)
    End Function

    Public Function Get_Third_Line_And_Beyond(ByVal strAddressStreet As String) As String
        Return Get_Address_Line(strAddressStreet, 2, True)
    End Function

    Private Function Get_Address_Line(ByVal strAddressStreet As String, ByVal iLine As Integer, ByVal bolAndBeyond As Boolean) As String
        Dim astrLines() As String = Split(Replace(Check_For_Null_String(strAddressStreet), vbCrLf, vbLf), vbLf)

        If iLine > UBound(astrLines) Then Return ""
        If bolAndBeyond Then Return Join(astrLines.Skip(iLine).ToArray(), vbCrLf)
        Return astrLines(iLine)
    End Function

    ''' <summary>
    ''' The country codes of a list such as "44, 33; 49" (commas, semicolons or spaces between).
    ''' </summary>
    Public Function Get_Country_Codes_From_List(ByVal strCountryCodes As String) As String()
        Return Check_For_Null_String(strCountryCodes).Split(New Char() {","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

End Module

''' <summary>
''' Builds "Column = 'value'" with single quotes doubled, for an ACT! contact search.
''' </summary>
Public Class ContactSearchCriteria
    Implements Act.Framework.IFilterCriteria

    Private SQLClause As String

    Public Sub New(ByVal ColumnName As String, ByVal strEqualCriteria As String)
        SQLClause = ColumnName & " = '" & Replace(strEqualCriteria, "'", "''") & "'"
    End Sub

    Public Function GetClause() As String Implements Act.Framework.IFilterCriteria.GetClause
        Return SQLClause
    End Function
End Class
