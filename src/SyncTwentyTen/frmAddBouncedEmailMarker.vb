''' <summary>
''' Adds bounced-email markers, one per line of a text box, to the BouncedEmailsIDs table. Each new
''' row carries a bolBeginOfSubject flag taken from the search-position combo. Button1 opens the
''' table, searches it for each non-blank line, adds only lines not already present, then empties
''' the box. Button2 refreshes the main form's marker display and closes this form.
''' </summary>
Public Class frmAddBouncedEmailMarker

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The main form's list is refreshed before closing, so markers added here appear there.
        frmMainInterface.Display_Bounced_Emails_Identifiers()
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim strMarker As String
        Dim intCount As Integer
        Dim intCounter As Integer

        On Error GoTo ProcessingError

        ' An empty box is rejected before any recordset is opened.
        If txtBouncedEmailMarkers.Text.Length = 0 Then
            MsgBox("You cannot add empty strings.")
            Exit Sub
        End If

        Dim rsBouncedMarkers As New ADODB.Recordset
        intCount = txtBouncedEmailMarkers.Lines.Count
        If intCount > 0 Then
            ' Any return value other than 1 from Open_Records is treated as failure.
            If Open_Records("BouncedEmailsIDs", ADODB.CursorLocationEnum.adUseClient, "Retrieve Bounced Emails Identifiers", rsBouncedMarkers) <> 1 Then
                MsgBox("Failed to open bounced emails database.")
                Call Close_Records(rsBouncedMarkers)
                Exit Sub
            End If
        End If
        For intCounter = 0 To intCount - 1
            strMarker = txtBouncedEmailMarkers.Lines(intCounter)
            If Len(strMarker) = 0 Then
                Continue For
            End If
            ' Find searches forward from the current row, so the recordset is rewound before each
            ' search. The BOF check skips MoveFirst on an empty recordset.
            If Not rsBouncedMarkers.BOF Then rsBouncedMarkers.MoveFirst()
            ' The marker passes through Search_String_Quote_Fixer before it is placed in the Find
            ' criteria.
            rsBouncedMarkers.Find("Bounced_Emails_IDS = " & Search_String_Quote_Fixer(strMarker), 0, ADODB.SearchDirectionEnum.adSearchForward, Reflection.Missing.Value)
            ' EOF after Find means no match. If the same line appears twice in the box, the second
            ' copy finds the row already added.
            If rsBouncedMarkers.EOF Then
                rsBouncedMarkers.AddNew(Reflection.Missing.Value, Reflection.Missing.Value)
                rsBouncedMarkers.Fields("Bounced_Emails_IDS").Value = strMarker
                ' Index 0 stores True in bolBeginOfSubject. Any other selection stores False.
                If ComboSearchPosition.SelectedIndex = 0 Then
                    rsBouncedMarkers.Fields("bolBeginOfSubject").Value = True
                Else
                    rsBouncedMarkers.Fields("bolBeginOfSubject").Value = False
                End If
                rsBouncedMarkers.Update(Reflection.Missing.Value, Reflection.Missing.Value)
            End If
        Next

' This block is reached by falling through after the loop, and is the only path that shows the
' success message and clears the box.
EndRoutine:
        Call Close_Records(rsBouncedMarkers)
        MsgBox("Bounced Email Markers Added.")
        txtBouncedEmailMarkers.Text = ""
        Exit Sub

ErrorExit:
        Call Close_Records(rsBouncedMarkers)
        Exit Sub

ProcessingError:
        ' The error path closes the recordset but keeps the text box contents, so the user can
        ' retry.
        MsgBox("Error: " & Err.Description & ". Bounced email markers not added.")
        Resume ErrorExit

    End Sub

    Private Sub frmAddBouncedEmailMarker_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop

    End Sub

    Private Sub frmAddBouncedEmailMarker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The position combo defaults to its first entry, which maps to bolBeginOfSubject = True.
        ComboSearchPosition.SelectedIndex = 0
    End Sub


    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs)

    End Sub

End Class
