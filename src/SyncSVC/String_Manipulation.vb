' Text helpers for the sync. One pulls the codes enclosed between a user's configured begin and
' end markers out of an email subject into the caller's array. The other turns an RTF note into
' trimmed plain text, returning an empty string when nothing readable remains.
Option Strict Off
Option Explicit On
Module String_Manipulation

    ''' <summary>
    ''' Returns the highest index filled in strSearchKeyArray, or -1 when there is none; the array
    ''' is replaced only once a match is found. With markers [ and ], in Re [AB12] x the begin is at
    ''' 3 and the end at 8, so Mid from position 5 for 4 characters gives AB12, and 0 is returned.
    ''' </summary>
    Public Function Parse_Subject_Line_For_Embedded_Codes(ByVal iUserIndex As Integer, ByVal strSubjectLine As String, ByRef strSearchKeyArray As String()) As Integer
        Dim iBeginLocation As Integer
        Dim iEndLocation As Integer
        Dim iTotalArrayItems As Integer
        Dim strMatch As String

        iTotalArrayItems = -1
        iBeginLocation = strSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin)
        Do While (iBeginLocation > -1)
            iEndLocation = strSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchEnd, iBeginLocation + 1)
            If iEndLocation > 0 And (iEndLocation - 1) > iBeginLocation Then
                ' Mid is one-based, so +2 skips a one-character begin marker. The guard above
                ' ensures at least one character lies between the markers.
                strMatch = Mid(strSubjectLine, iBeginLocation + 2, (iEndLocation - iBeginLocation - 1))
                If strMatch.Length > 0 Then
                    If iTotalArrayItems = -1 Then
                        iTotalArrayItems = iTotalArrayItems + 1
                        ReDim strSearchKeyArray(0)
                    Else
                        iTotalArrayItems = iTotalArrayItems + 1
                        ReDim Preserve strSearchKeyArray(iTotalArrayItems)
                    End If
                End If
                strSearchKeyArray(UBound(strSearchKeyArray)) = strMatch
            Else
                Exit Do
            End If

            ' Scanning resumes after the end marker, so a marker is never reused.
            iBeginLocation = iEndLocation + 1
            iBeginLocation = strSubjectLine.IndexOf(User_Database_Settings(iUserIndex).EmailIntegration.strInboxSubjectMatchBegin, iBeginLocation)
        Loop
        Return iTotalArrayItems
    End Function

    ''' <summary>
    ''' Trims the input and, when it contains \rtf, converts it through a RichTextBox. If conversion
    ''' fails, the trimmed input is used.
    ''' </summary>
    Public Function Remove_RTF_From_String(ByVal strRTFString As String) As String
        Dim strFullResult As String
        Dim strReturnValue As String

        'Don't bother converting RTF strings into PlainText if there's no string
        If strRTFString Is Nothing Then Return ""                                                  '02022011
        If Len(strRTFString) = 0 Then Return ""                                                    '02022011
        If Current_Database_Settings.bolDisableRTFToTextConversion Then Return ""

        If DB_Level.iDB_Contacts_ACT_To_Outlook Then
            Call PCRM_Status_Handling_Module("------------------------" & vbNewLine & strRTFString & vbNewLine & "----------------------------")

        End If

        If InStr(strRTFString, "\rtf", vbTextCompare) > 0 Then
            Try
                Using RichTextBox1 As New System.Windows.Forms.RichTextBox
                    Try
                        RichTextBox1.Rtf = Trim(strRTFString)
                        strFullResult = Trim(RichTextBox1.Text)
                        RichTextBox1.Clear()
                    Catch eb As Exception
                        Err.Clear()
                        strFullResult = Trim(strRTFString)
                    End Try
                End Using
            Catch er As Exception                                                                  '09172010
                'Crashes on x64 systems when it attempts to initialize the RichTextBox above. Catch the exception that's thrown when it crashes.
                Err.Clear()
                strFullResult = Trim(strRTFString)
            End Try
        Else
            strFullResult = Trim(strRTFString)
        End If
        ' CRLF becomes LF in the result. A result holding only spaces and line breaks, such as a
        ' note of blank lines, returns an empty string.
        strFullResult = Replace(strFullResult, vbNewLine, Chr(10))
        strReturnValue = Replace(strFullResult, " ", "")
        strReturnValue = Replace(strReturnValue, Chr(10), "")
        strReturnValue = Replace(strReturnValue, Chr(13), "")
        If Len(strReturnValue) = 0 Then Return ""
        Return strFullResult
    End Function
End Module
