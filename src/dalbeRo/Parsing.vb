''' <summary>
''' Reads fields from strings separated by "-:::-" markers and normalizes license keys. Item n is
''' the text after the nth marker, up to the next marker or the end of the string.
''' </summary>
Module Parsing
    Function Get_Item_From_Coded_String(ByVal strNodeString, ByVal iItem_Number) As String
        On Error GoTo Do_My_Errors

        Dim iStart As Object
        Dim iendit As Object
        Dim PersonHere2 As Object
        iStart = 0
        ' For "a-:::-b-:::-c", item 1 stops at the marker at 2 and returns "b"; item 2 goes on to
        ' 8, finds no later marker, uses length 14 and returns "c".
        Do

            PersonHere2 = iStart + 1
            iStart = InStr(PersonHere2, strNodeString, "-:::-")
            iItem_Number = iItem_Number - 1

        Loop While (iItem_Number > 0 And iStart <> 0)


        iendit = InStr(iStart + 1, strNodeString, "-:::-")
        If iStart = 0 Then
            Get_Item_From_Coded_String = ""

        Else
            If iendit = 0 Then
                iendit = Len(strNodeString) + 1
            End If
            Get_Item_From_Coded_String = Mid(strNodeString, iStart + 5, iendit - iStart - 5)
        End If
        Exit Function
Do_My_Errors:
        MsgBox("Error: " + Err.Description)
        Resume Continue_The_Loop
Continue_The_Loop:
    End Function

    ''' <summary>
    ''' "AB-12 34_5" becomes "AB12345".
    ''' </summary>
    Function clean_up_license(ByRef strString As Object) As String
        Dim fred As String

        fred = Replace(strString, " ", "")
        fred = Replace(fred, "-", "")
        fred = Replace(fred, "_", "")
        clean_up_license = fred

    End Function

End Module
