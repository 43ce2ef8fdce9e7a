''' <summary>
''' Edits one saved bounced-email identifier by finding its record by ID and writing back the marker
''' text and whether it is matched at the start of the subject; the other button refreshes the main
''' form's list and closes.
''' </summary>
Public Class frmBouncedEmailsMarkerEdit


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        frmMainInterface.Display_Bounced_Emails_Identifiers()
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim RecBoundcedEmails As New ADODB.Recordset

        ' The record is changed only when Open_Records returns 1.
        If Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Identifiers", RecBoundcedEmails) = 1 Then

            ' The ID text is appended unquoted, so it must be numeric; with no match the cursor
            ' sits at EOF and nothing is saved.
            RecBoundcedEmails.Find("ID = " & txtBouncedEmailID.Text)

            If Not (RecBoundcedEmails.EOF) Then

                RecBoundcedEmails("Bounced_Emails_IDS").Value = txtBouncedEmailMarker.Text

                ' Index 0 stores True; any other index, including -1 for no selection, stores
                ' False.
                If ComboSearchPosition.SelectedIndex = 0 Then

                    RecBoundcedEmails("bolBeginOfSubject").Value = True

                Else

                    RecBoundcedEmails("bolBeginOfSubject").Value = False

                End If

                RecBoundcedEmails.Update()
                MsgBox("Bounced Email Identifier Edited and Saved.")

            End If

        End If

        Close_Records(RecBoundcedEmails)

    End Sub

End Class
