''' <summary>
''' Hosts a list of converted items and the controls to continue or stop a conversion run. Continue
''' only hides the form, while Stop raises the shared bolCancelConversion flag and closes it.
''' Double-clicking a list row reads three fields from the coded string in the row's Tag: a type
''' code, an entry ID and a store ID. It then looks up the item through the shared RDOSession and
''' opens it for display.
''' </summary>
Public Class frmEvalStatusAndOpen

    ''' <summary>
    ''' Hiding instead of closing keeps this form instance and its list contents available to be
    ''' shown again.
    ''' </summary>
    Private Sub ContinueEval_Click(sender As Object, e As EventArgs) Handles ContinueEval.Click
        Me.Hide()

    End Sub


    Private Sub StopEval_Click(sender As Object, e As EventArgs) Handles StopEval.Click
        ' The flag is raised before Close, so it is already set while the form's closing events
        ' run.
        bolCancelConversion = True
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim objRDO As Redemption.RDOContactItem
        objRDO = RDOSession.GetMessageFromID(txtOutlookContactEntryID.Text, txtOutlookContactStoreID.Text)

        If Err.Number <> 0 Then
            MsgBox("Failed to retrieve Outlook Item. Err: " & Err.Description)
            Err.Clear()
            Exit Sub
        End If

        objRDO.Display()
    End Sub

    Private Sub frmEvalStatusAndOpen_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ListItemsConverted_DoubleClick(sender As Object, e As EventArgs) Handles ListItemsConverted.DoubleClick
        ' A double-click with no selected row does nothing.
        If ListItemsConverted.SelectedItems.Count = 0 Then Exit Sub
        ' In the Tag string, field 2 is the entry ID, field 3 is the store ID, and field 1 (read
        ' below) is the item type.
        Dim OutlookEntryID As String = Outlook_Modules.Get_Item_From_Coded_String(ListItemsConverted.SelectedItems(0).Tag, 2)
        Dim OutlookStoreID As String = Outlook_Modules.Get_Item_From_Coded_String(ListItemsConverted.SelectedItems(0).Tag, 3)

        ' Only codes "0", "1" and "2" open an item; any other code falls through silently.
        Select Case Outlook_Modules.Get_Item_From_Coded_String(ListItemsConverted.SelectedItems(0).Tag, 1)
            Case "0" 'Contact
                On Error Resume Next

                Dim objRDO As Redemption.RDOContactItem
                ' Under On Error Resume Next, a failed lookup sets Err, and the check below exits
                ' before Display is reached.
                objRDO = RDOSession.GetMessageFromID(OutlookEntryID, OutlookStoreID)

                If Err.Number <> 0 Then
                    MsgBox("Failed to retrieve Outlook Item. Err: " & Err.Description)
                    Err.Clear()
                    Exit Sub
                End If

                objRDO.Display()

            Case "1" 'Appointment
                On Error Resume Next

                Dim objRDO As Redemption.RDOAppointmentItem
                objRDO = RDOSession.GetMessageFromID(OutlookEntryID, OutlookStoreID)

                If Err.Number <> 0 Then
                    MsgBox("Failed to retrieve Outlook Item. Err: " & Err.Description)
                    Err.Clear()
                    Exit Sub
                End If

                objRDO.Display()

            Case "2" 'Task
                On Error Resume Next

                Dim objRDO As Redemption.RDOTaskItem
                objRDO = RDOSession.GetMessageFromID(OutlookEntryID, OutlookStoreID)

                If Err.Number <> 0 Then
                    MsgBox("Failed to retrieve Outlook Item. Err: " & Err.Description)
                    Err.Clear()
                    Exit Sub
                End If

                objRDO.Display()
        End Select
    End Sub

    Private Sub ListItemsConverted_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListItemsConverted.SelectedIndexChanged

    End Sub
End Class
