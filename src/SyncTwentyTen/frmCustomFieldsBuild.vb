' Form for composing a custom-field template: it inserts field tokens and `$(CR)$` markers at the
' caret, previews the result against a chosen contact, and writes the template back to the main
' interface. On load it logs in with the selected user and the admin credentials from the main
' form, then lists up to 500 contacts; Button5 relists every contact. Each list row's Tag holds
' the contact ID as a string, which the preview handlers parse back into a Guid. Previews run
' `Construct_Build_Structure` on the template first and call `Build_Text_From_Custom_Fields` only
' when `Total_Custom_Fields` is above zero afterwards.
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Shared.Collections

Public Class frmCustomFieldsBuild
    ''' <summary>
    ''' Chooses where Button4 saves the template: the main form's contacts text box when True, the
    ''' activities text box otherwise.
    ''' </summary>
    Public bolIsContactField As Boolean

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim replaceStringWith As String
        Dim firstpart As String
        Dim lastpart As String
        Dim selectStart As String
        Try
            ' For a selected field "City" the token is "<City: [City]$(CR)$>" plus a newline. With
            ' nothing selected, `SelectedItems(0)` throws, and the catch shows a prompt instead of
            ' inserting anything.
            replaceStringWith = "<" & ListActFields.SelectedItems(0).Text & ": [" & ListActFields.SelectedItems(0).Text & "]$(CR)$>" + vbNewLine
        Catch ex As Exception
            MsgBox("Select an Act! Field from the list.")
            Return
        End Try

        ' Splits the text at the caret without touching any selected text. For example, "abcd"
        ' with the caret at 2 gives "ab" and "cd", so the token is inserted rather than replacing
        ' a selection.
        firstpart = Microsoft.VisualBasic.Left(txtCustomFieldBuild.Text, txtCustomFieldBuild.SelectionStart)
        lastpart = Microsoft.VisualBasic.Right(txtCustomFieldBuild.Text, txtCustomFieldBuild.Text.Length - txtCustomFieldBuild.SelectionStart)
        selectStart = txtCustomFieldBuild.SelectionStart
        ' Assigning Text moves the caret, which is why the position was saved first and is
        ' restored below.
        txtCustomFieldBuild.Text = firstpart & replaceStringWith & lastpart
        ' Puts the caret just after the inserted token so the next insert follows it. For example,
        ' caret 2 plus a 21-character token gives 23.
        selectStart = selectStart + Len(replaceStringWith)
        txtCustomFieldBuild.SelectionStart = selectStart
        txtCustomFieldBuild.SelectionLength = 0
    End Sub

    Private Sub btnInsertCRLF_Click(sender As Object, e As EventArgs) Handles btnInsertCRLF.Click
        Dim firstpart As String
        Dim lastpart As String
        firstpart = Microsoft.VisualBasic.Left(txtCustomFieldBuild.Text, txtCustomFieldBuild.SelectionStart)
        lastpart = Microsoft.VisualBasic.Right(txtCustomFieldBuild.Text, txtCustomFieldBuild.Text.Length - txtCustomFieldBuild.SelectionStart)
        ' Inserts only the `$(CR)$` marker, the same marker each field token ends with, and leaves
        ' the caret where the Text assignment puts it.
        txtCustomFieldBuild.Text = firstpart & "$(CR)$" & lastpart
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If bolIsContactField Then
            frmMainInterface.txtContactsCustomFieldsText.Text = txtCustomFieldBuild.Text
            ' The changed flag is set in both branches so the main form records that the template
            ' text was edited.
            frmMainInterface.bolUserSettingBodyTextChanged = True
        Else
            frmMainInterface.txtActivitiesCustomFieldsText.Text = txtCustomFieldBuild.Text
            frmMainInterface.bolUserSettingBodyTextChanged = True
        End If
        Me.Close()
    End Sub


    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Refreshes the preview whenever the row selection changes, so picking a contact is enough to
    ''' see the result.
    ''' </summary>
    Private Sub ListTestContact_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListTestContact.SelectedIndexChanged
        Dim the_contact As Contact
        Dim one_contact As ContactList
        Dim the_contact_ID As String

        ' Selection-change events also fire when a row is deselected; with no row selected there
        ' is nothing to preview, so the handler returns silently.
        If ListTestContact.SelectedItems.Count = 0 Then
            Return
        End If
        Call Construct_Build_Structure(txtCustomFieldBuild.Text)

        If Total_Custom_Fields > 0 Then
            On Error GoTo HandleErr

            ' Get the selected contact from earlier based on the table selection
            the_contact_ID = ListTestContact.SelectedItems(0).Tag
            ' The Tag string was written from the contact's ID at load time. The lookup returns a
            ' list, and only its first entry is used.
            one_contact = ACTFM.Contacts.GetContactsByID(Nothing, {New Guid(the_contact_ID)})

            ' Get the contact object
            the_contact = one_contact(0)
            txtBuildPreview.Text = Build_Text_From_Custom_Fields(txtCustomFieldBuild.Text, the_contact)
        End If

ExitHere:
        Exit Sub

HandleErr:
        MsgBox("Failed on login test. Error: " & Err.Description)
        Resume ExitHere
    End Sub

    ''' <summary>
    ''' Same preview as the selection handler, but triggered explicitly, and it warns when no
    ''' contact is selected.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim the_contact As Contact
        Dim one_contact As ContactList
        Dim the_contact_ID As String

        If ListTestContact.SelectedItems.Count = 0 Then
            MsgBox("You must first select a contact from the list.")
            Return
        End If

        Call Construct_Build_Structure(txtCustomFieldBuild.Text)

        If Total_Custom_Fields > 0 Then
            On Error GoTo HandleErr

            ' Get the selected contact from earlier based on the table selection
            the_contact_ID = ListTestContact.SelectedItems(0).Tag
            one_contact = ACTFM.Contacts.GetContactsByID(Nothing, {New Guid(the_contact_ID)})

            ' Get the contact object
            the_contact = one_contact(0)
            txtBuildPreview.Text = Build_Text_From_Custom_Fields(txtCustomFieldBuild.Text, the_contact)
        End If

ExitHere:
        Exit Sub

HandleErr:
        MsgBox("Failed on login test. Error: " & Err.Description)
        Resume ExitHere
    End Sub

    Private Sub frmCustomFieldsBuild_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim Contact_First_Name As String
        Dim Contact_Last_Name As String
        Dim Contact_Company As String
        Dim the_username As String
        Dim the_password As String
        Dim the_database As String
        Dim the_loop As Integer

        Dim these_contacts As ContactList

        Dim the_group As ListViewItem

        On Error GoTo HandleErr

        the_username = frmMainInterface.txtAdminUsername.Text
        the_password = frmMainInterface.txtAdminPassword.Text
        the_database = frmMainInterface.txtDatabase.Text

        ' Logs in as the user selected in the main form's user list. If no user is selected,
        ' `SelectedItems(0)` raises an error and control goes to HandleErr. A reported login
        ' failure closes this form.
        If actLOGIN.ACT_Login_With_Username_And_Password(frmMainInterface.ListUsers.SelectedItems(0).Text, the_username, the_password, the_database, True).bolLoginSuccess = False Then
            MsgBox("Login Failed! You need to be able to login to the database. ")
            Me.Close()
            Exit Sub
        End If


        ' Get all contacts in the database
        these_contacts = ACTFM.Contacts.GetContacts(Nothing)

        ' Display only 500 contacts by default
        ' Add items to the listview
        Dim total As Integer
        ' Caps the initial list at 500 rows. For example, 1200 contacts give 500 rows, while 30
        ' contacts give all 30.
        If these_contacts.Count > 500 Then
            total = 500
        Else
            total = these_contacts.Count
        End If

        For the_loop = 0 To total - 1

            Contact_First_Name = these_contacts.Item(the_loop).FirstName
            ' Null names are replaced by empty strings so every row and subitem gets text.
            If Contact_First_Name Is Nothing Then Contact_First_Name = ""

            the_group = ListTestContact.Items.Add(Contact_First_Name)
            ' The ID is kept as a string in Tag and is parsed back with `New Guid` by the preview
            ' handlers.
            the_group.Tag = these_contacts.Item(the_loop).ID.ToString

            Contact_Last_Name = these_contacts.Item(the_loop).LastName
            If Contact_Last_Name Is Nothing Then Contact_Last_Name = ""
            the_group.SubItems.Add(Contact_Last_Name)

            Contact_Company = these_contacts.Item(the_loop).Company
            If Contact_Company Is Nothing Then Contact_Company = ""
            the_group.SubItems.Add(Contact_Company)
        Next

ExitHere:
        ' ExitHere also runs after an error, so the count shows the rows actually added even if
        ' loading stopped partway.
        txtTotalContacts.Text = ListTestContact.Items.Count

        Exit Sub

HandleErr:
        MsgBox("Error on load: Error: " & Err.Description)
        Resume ExitHere
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim Contact_First_Name As String
        Dim Contact_Last_Name As String
        Dim Contact_Company As String
        Dim the_username As String
        Dim the_password As String
        Dim the_database As String
        Dim the_loop As Integer

        Dim these_contacts As ContactList

        Dim the_group As ListViewItem

        On Error GoTo HandleErr

        the_username = frmMainInterface.txtAdminUsername.Text
        the_password = frmMainInterface.txtAdminPassword.Text
        the_database = frmMainInterface.txtDatabase.Text

        If actLOGIN.ACT_Login_With_Username_And_Password(frmMainInterface.ListUsers.SelectedItems(0).Text, the_username, the_password, the_database, True).bolLoginSuccess = False Then
            MsgBox("Login Failed! You need to be able to login to the database. ")
            Me.Close()
            Exit Sub
        End If

        ' Get all contacts in the database
        these_contacts = ACTFM.Contacts.GetContacts(Nothing)

        ' Clears the capped list before refilling it, so rows from the load are not duplicated.
        ListTestContact.Items.Clear()

        ' Add items to the listview
        For the_loop = 0 To these_contacts.Count - 1
            ' Every fifth contact, shows progress such as "5/1200" and lets the form repaint
            ' during a long fill.
            If the_loop Mod 5 = 0 Then
                txtTotalContacts.Text = the_loop & "/" & these_contacts.Count
                Application.DoEvents()
            End If

            Contact_First_Name = these_contacts.Item(the_loop).FirstName
            If Contact_First_Name Is Nothing Then Contact_First_Name = ""

            the_group = ListTestContact.Items.Add(Contact_First_Name)
            the_group.Tag = these_contacts.Item(the_loop).ID.ToString

            Contact_Last_Name = these_contacts.Item(the_loop).LastName
            If Contact_Last_Name Is Nothing Then Contact_Last_Name = ""
            the_group.SubItems.Add(Contact_Last_Name)

            Contact_Company = these_contacts.Item(the_loop).Company
            If Contact_Company Is Nothing Then Contact_Company = ""
            the_group.SubItems.Add(Contact_Company)
        Next

ExitHere:
        ' Replaces the progress text with the final number of listed rows.
        txtTotalContacts.Text = ListTestContact.Items.Count

        Exit Sub

HandleErr:
        MsgBox("Error on List All Contacts: Error: " & Err.Description)
        Resume ExitHere
    End Sub
End Class
