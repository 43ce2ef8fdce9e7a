' Converts a license value to text and removes all spaces, hyphens and underscores from it.
Imports System.Text.Encoding, System.Globalization


Module Parsing
    Public Function clean_up_license(ByRef strString As Object) As String
        Dim strTemp As String

        ' For example, "AB-12 _3" becomes "AB123".
        strTemp = Replace(CStr(strString), " ", "")
        strTemp = Replace(strTemp, "-", "")
        strTemp = Replace(strTemp, "_", "")

        Return strTemp

    End Function


End Module
