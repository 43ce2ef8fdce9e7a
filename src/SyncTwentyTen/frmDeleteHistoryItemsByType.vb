''' <summary>
''' Lists the Act! history types in a checklist and deletes every history, on every contact, whose
''' type is checked. Load logs in and fills the checklist in the same order as the HistoryTypes
''' array, which the delete handler relies on to turn checked indices into type IDs. If login fails,
''' the Delete button is disabled, so HistoryTypes is never read while it is still unset.
''' </summary>
Public Class frmDeleteHistoryItemsByType

    Private HistoryTypes() As Act.Framework.Histories.HistoryType

    Private Sub frmDeleteHistoryItemsByType_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The admin username text is passed in both of the first two arguments.
        If actLOGIN.ACT_Login_With_Username_And_Password(frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminUsername.Text, frmMainInterface.txtAdminPassword.Text, frmMainInterface.txtDatabase.Text, False).bolLoginSuccess = False Then
            lblStatus.Text = "Failed to login to Act! Database."
            btnDelete.Enabled = False
            Exit Sub
        End If
        HistoryTypes = ACTFM.Histories.GetHistoryTypes()
        ' Item i of the checklist is HistoryTypes(i), so a checked index can be used directly as
        ' an array index.
        For Each objType As Act.Framework.Histories.HistoryType In HistoryTypes
            ListHistoryTypes.Items.Add(objType.Name)
        Next
    End Sub

    ''' <summary>
    ''' Deletes, from every contact, the histories whose type is checked.
    ''' </summary>
    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim objContactList As Act.Framework.Contacts.ContactList
        Dim objHistories As Act.Framework.Histories.HistoryList
        Dim iContact, iHistory, iDeleted As Integer
        Dim TypeIDs As New List(Of Object)

        For Each iIndex As Integer In ListHistoryTypes.CheckedIndices
            TypeIDs.Add(HistoryTypes(iIndex).HistoryTypeId)
        Next
        If TypeIDs.Count = 0 Then
            MsgBox("You must first check the history types to delete.")
            Exit Sub
        End If
        If MsgBox("This will remove all the histories of the checked types from every contact. Do you want to go ahead?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        objContactList = ACTFM.Contacts.GetContacts(Nothing)
        For iContact = 0 To objContactList.Count - 1
            lblStatus.Text = "Contact " & iContact + 1 & "/" & objContactList.Count
            Application.DoEvents()
            objHistories = ACTFM.Histories.GetHistories(Nothing, objContactList.Item(iContact))
            ' Walks from the last index down to 0, so a deletion at index i leaves indices below
            ' it, still to be visited, in place.
            For iHistory = objHistories.Count - 1 To 0 Step -1
                If TypeIDs.Contains(objHistories.Item(iHistory).HistoryTypeID) Then
                    ACTFM.Histories.DeleteHistory(objHistories.Item(iHistory))
                    iDeleted += 1
                End If
            Next
        Next
        ' The total runs across all contacts: for example, 2, 0 and 1 matches on three contacts
        ' show "3 history items deleted."
        lblStatus.Text = iDeleted & " history items deleted."
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
