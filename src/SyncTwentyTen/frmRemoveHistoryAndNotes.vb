''' <summary>
''' Deletes notes attached to contacts when they pass every enabled filter: a text match, a date
''' window, or both. Button1 checks the license flag, asks for confirmation and logs in to the
''' database. It then walks each contact's notes, deleting those that pass. Remove_RTF_From_String
''' gives the plain text that the text filter searches, and Load seeds the date window. Button2 only
''' closes the form.
''' </summary>
Public Class frmRemoveHistoryAndNotes

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Returns without any message when the license flag is false.
        If bolValidLicense = False Then
            Exit Sub
        End If

        Dim intAnswer As MsgBoxResult
        intAnswer = MsgBox("This will remove all the notes matching the search parameters. Do you want to go ahead?", MsgBoxStyle.YesNo)
        If intAnswer = MsgBoxResult.No Then
            Exit Sub
        End If

        'Login to Act! database
        If actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminPassword.Text, GlobalVariables.frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            MsgBox("Failed to login to Act! Database. Remove aborted.")
            Exit Sub
        End If
        Dim bolMatchString, bolMatchDate As Boolean
        Dim strMatchString As String = txtStringMatch.Text

        ' With this box unchecked nothing is removed, but the "Done" message still appears.
        If chkRemoveNotes.Checked = True Then
            'REMOVE NOTES
            Dim strContactName As String
            Dim objContactList As Act.Framework.Contacts.ContactList
            Dim objContact As Act.Framework.Contacts.Contact
            Dim objNoteList As Act.Framework.Notes.NoteList
            Dim objNote As Act.Framework.Notes.Note
            objContactList = ACTFM.Contacts.GetContacts(Nothing)

            For i1 = 0 To objContactList.Count - 1
                ' A contact that cannot be fetched is skipped and the run carries on.
                Try
                    objContact = objContactList.Item(i1)
                Catch ex As Exception
                    Err.Clear()
                    Continue For
                End Try
                ' Updates the status every fifth contact (0, 5, 10…), and DoEvents keeps the form
                ' responsive while the loop runs.
                If i1 Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Contact " & i1 & "/" & objContactList.Count
                    Application.DoEvents()
                End If
                'get all the notes linked to this contact
                objNoteList = ACTFM.Notes.GetNotes(Nothing, objContact)
                ' Counting down means that if a deletion removes a note from this list, the lower
                ' indices still to be visited are unaffected.
                For a = objNoteList.Count - 1 To 0 Step -1
                    bolMatchString = False
                    bolMatchDate = False
                    Try
                        objNote = objNoteList.Item(a)
                    Catch ex As Exception
                        Err.Clear()
                        Continue For
                    End Try

                    If chkMatchString.Checked = True Then
                        strContactName = Remove_RTF_From_String(objNote.NoteText)
                        ' An empty search box makes InStr return 1, so every note counts as a text
                        ' match.
                        If InStr(strContactName, strMatchString) > 0 Then
                            bolMatchString = True
                        End If
                    End If

                    If chkMatchDate.Checked = True Then
                        ' Both bounds are strict, so a note dated exactly at either end is not
                        ' matched. Time of day is compared as well.
                        If dDateToRemoveNotes.Value < objNote.DisplayDate And dDateToRemoveNotesEnd.Value > objNote.DisplayDate Then
                            bolMatchDate = True
                        End If
                    End If
                    ' An unchecked filter counts as passed. With both filters unchecked, every
                    ' note of every contact is deleted.
                    If (chkMatchString.Checked = False Or bolMatchString = True) And (chkMatchDate.Checked = False Or bolMatchDate = True) Then
                        Try
                            ACTFM.Notes.DeleteNote(objNote)
                        Catch ex As Exception
                            ' A failed delete is ignored and the loop moves to the next note.
                            Err.Clear()
                        End Try
                    End If
                Next a
            Next i1
        End If

        MsgBox("Done removing notes.")
        ToolStripStatusLabel1.Text = ""
    End Sub
    ''' <summary>
    ''' Detects RTF by a case-insensitive "\rtf" and converts it through a RichTextBox; other text
    ''' is only trimmed. Returns "" for Nothing or text made only of spaces and line breaks. Any
    ''' error returns the input unchanged.
    ''' </summary>
    Public Function Remove_RTF_From_String(ByVal strRTFString As String) As String
        On Error GoTo L1
        Dim strTEMP As String, strTEMP2 As String

        If strRTFString Is Nothing Then Return ""

        If InStr(strRTFString, "\rtf", CompareMethod.Text) > 0 Then
            Using objRichText As New RichTextBox
                objRichText.Rtf = strRTFString
                strTEMP = Trim(objRichText.Text)
                objRichText.Clear()
            End Using
        Else
            strTEMP = Trim(strRTFString)
        End If

        ' Normalises CRLF to LF, e.g. "a" & vbCrLf & "b" becomes "a" & vbLf & "b".
        strTEMP = Replace(strTEMP, vbCrLf, Chr(10))

        ' strTEMP2 is only an emptiness test: " " & vbCrLf & " " strips to "", so "" is returned.
        strTEMP2 = Replace(strTEMP, " ", "")
        strTEMP2 = Replace(strTEMP2, vbLf, "")
        strTEMP2 = Replace(strTEMP2, vbCr, "")

        If Len(strTEMP2) = 0 Then
            Return ""
        End If

        Remove_RTF_From_String = strTEMP
L0:
        Exit Function
L1:
        Remove_RTF_From_String = strRTFString
        Resume L0
    End Function

    Private Sub frmRemoveHistoryAndNotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default window runs from 24 hours before now to 24 hours after now.
        dDateToRemoveNotes.Value = DateAdd(DateInterval.Day, -1, Now)
        dDateToRemoveNotesEnd.Value = DateAdd(DateInterval.Day, 1, Now)

    End Sub
End Class
