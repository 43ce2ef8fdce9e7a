''' <summary>
''' Rewrites phone-number fields on the contacts of the Act! database reached through
''' GlobalVariables.ACTFM, with one button handler per kind of change. Each handler logs in with the
''' admin username, password and database typed on the main interface form. It then walks the list
''' returned by GetContacts by index and reads every phone-type field through its
''' PhoneNumberFieldDescriptor. Where it changes a value, it writes the value back and saves the
''' contact. Button1 swaps one country code for another, Button4 stamps the replacement code on
''' every phone, and Button3 cuts each number at an extension marker.
''' </summary>
Public Class frmCountryCodeFindAndReplace
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' ErrorHandler only catches failures during login and list loading, because the On Error
        ' Resume Next inside the loop replaces it. After that point, errors fall through to the
        ' next statement instead of ending the run.
        On Error GoTo ErrorHandler
        Dim login_result As GlobalVariables.Login_Record
        ' A failed login shows the database name and ends the handler without touching any
        ' contact.
        login_result = actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminPassword.Text, GlobalVariables.frmMainInterface.txtDatabase.Text, True)
        If Not login_result.bolLoginSuccess Then
            MsgBox("Failed to login to the Act! Database:" & GlobalVariables.frmMainInterface.txtDatabase.Text)
        Else
            Dim objContactList As Act.Framework.Contacts.ContactList
            Dim objContactRecord As Act.Framework.Contacts.Contact
            Dim x As Integer
            ' The field descriptors are fetched once and reused for every contact, so each contact
            ' is checked against the same set of fields.
            Dim objFieldDescriptors = ACTFM.Contacts.GetContactFieldDescriptors
            objContactList = GlobalVariables.ACTFM.Contacts.GetContacts(Nothing)
            Dim objPhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
            Dim ph As Act.Framework.Phones.PhoneNumber
            Dim fd As Act.Framework.Contacts.ContactFieldDescriptor
            For x = 0 To objContactList.Count - 1
                On Error Resume Next
                ' If reading a contact by index raises an error, the error is cleared and that
                ' contact is skipped; the progress update below still runs for that index.
                objContactRecord = objContactList.Item(x)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    For Each fd In objFieldDescriptors
                        ' Only fields whose Act! type is a phone number are handled; every other
                        ' field type falls through the Select untouched.
                        Select Case fd.ACTFieldType
                            Case Act.Framework.Database.FieldDataType.acPhoneNumber
                                objPhoneFieldDescriptor = ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(fd.Name)
                                ph = objPhoneFieldDescriptor.GetValue(objContactRecord)
                                If Not ph Is Nothing Then
                                    ' The codes are compared as exact text. For example, a find
                                    ' value of "1" does not match a stored "01" or " 1", and an
                                    ' empty find box matches only phones whose country code equals
                                    ' an empty string.
                                    If ph.CountryCode = txtFindCountryCode.Text Then
                                        ph.CountryCode = txtReplaceCountryCode.Text
                                        objPhoneFieldDescriptor.SetValue(objContactRecord, ph)
                                        ' Update runs once per changed field, so a contact with
                                        ' two matching phone fields is saved twice.
                                        objContactRecord.Update()
                                    End If
                                End If
                        End Select
                    Next
                End If
                ' Progress is shown at indexes 0, 5, 10 and so on. With 12 contacts, the label
                ' last reads "Contact 10 of 12". DoEvents lets the form repaint and respond while
                ' the loop runs on the UI thread.
                If x Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Contact " & x & " of " & objContactList.Count
                    Application.DoEvents()
                End If
            Next
            ' This message appears after the loop whether or not any contact matched or some were
            ' skipped.
            MsgBox("Country Code Replacement Done.")
        End If
ExitHere:
        Exit Sub
ErrorHandler:
        MsgBox("Error on Find and Replace Country Code. Error: " & Err.Description)
        ' Resume ExitHere clears the error and leaves through Exit Sub, so the user sees a single
        ' message per failed run.
        Resume ExitHere
    End Sub

    Private Sub frmCountryCodeFindAndReplace_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        On Error GoTo ErrorHandler
        Dim login_result As GlobalVariables.Login_Record
        login_result = actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminPassword.Text, GlobalVariables.frmMainInterface.txtDatabase.Text, True)
        If Not login_result.bolLoginSuccess Then
            MsgBox("Failed to login to the Act! Database:" & GlobalVariables.frmMainInterface.txtDatabase.Text)
        Else
            Dim objContactList As Act.Framework.Contacts.ContactList
            Dim objContactRecord As Act.Framework.Contacts.Contact
            Dim x As Integer
            Dim objFieldDescriptors = ACTFM.Contacts.GetContactFieldDescriptors
            objContactList = GlobalVariables.ACTFM.Contacts.GetContacts(Nothing)
            Dim objPhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
            Dim ph As Act.Framework.Phones.PhoneNumber
            Dim fd As Act.Framework.Contacts.ContactFieldDescriptor
            Dim strInStr As String
            ' The marker text comes from the main interface form rather than this form and is
            ' trimmed once, before the loop.
            Dim strExtensionToRemove As String = Trim(GlobalVariables.frmMainInterface.txtExtensionPhone.Text)
            Dim strNewPhoneNumber As String
            For x = 0 To objContactList.Count - 1
                On Error Resume Next
                objContactRecord = objContactList.Item(x)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    For Each fd In objFieldDescriptors
                        Select Case fd.ACTFieldType
                            Case Act.Framework.Database.FieldDataType.acPhoneNumber
                                objPhoneFieldDescriptor = ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(fd.Name)
                                ph = objPhoneFieldDescriptor.GetValue(objContactRecord)
                                If Not ph Is Nothing Then
                                    ' InStr gives the 1-based position of the marker, or 0 if it
                                    ' is absent. The value is kept in a String and converted back
                                    ' to a number for the test and subtraction below.
                                    strInStr = InStr(ph.FormattedNumber, strExtensionToRemove)
                                    ' The non-empty check matters because InStr finds an empty
                                    ' search string at position 1. Without it, every number would
                                    ' be cut down to nothing.
                                    If strInStr > 0 AndAlso strExtensionToRemove <> "" Then
                                        ' Everything from the match onward is dropped, not only
                                        ' the matched text. For example, "555-torvolio4 x12" with "x"
                                        ' matches at position 10, keeps 9 characters and trims
                                        ' them to "555-torvolio4".
                                        strNewPhoneNumber = Trim(Strings.Left(ph.FormattedNumber, strInStr - 1))
                                        ph.FormattedNumber = strNewPhoneNumber
                                        ' The raw number is rebuilt from the shortened formatted
                                        ' text through ConversionRoutine, so both properties are
                                        ' written from the same truncated value.
                                        ph.RawNumber = ConversionRoutine.Clean_Up_Phone_Number(strNewPhoneNumber)
                                        objPhoneFieldDescriptor.SetValue(objContactRecord, ph)
                                        objContactRecord.Update()
                                    End If
                                End If
                        End Select
                    Next
                End If
                If x Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Contact " & x & " of " & objContactList.Count
                    Application.DoEvents()
                End If
            Next
            MsgBox("Country Code Replacement Done.")
        End If
ExitHere:
        Exit Sub
ErrorHandler:
        MsgBox("Error on Find and Replace Country Code. Error: " & Err.Description)
        Resume ExitHere
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        On Error GoTo ErrorHandler
        Dim login_result As GlobalVariables.Login_Record
        login_result = actLOGIN.ACT_Login_With_Username_And_Password(GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminUsername.Text, GlobalVariables.frmMainInterface.txtAdminPassword.Text, GlobalVariables.frmMainInterface.txtDatabase.Text, True)
        If Not login_result.bolLoginSuccess Then
            MsgBox("Failed to login to the Act! Database:" & GlobalVariables.frmMainInterface.txtDatabase.Text)
        Else
            Dim objContactList As Act.Framework.Contacts.ContactList
            Dim objContactRecord As Act.Framework.Contacts.Contact
            Dim x As Integer
            Dim objFieldDescriptors = ACTFM.Contacts.GetContactFieldDescriptors
            objContactList = GlobalVariables.ACTFM.Contacts.GetContacts(Nothing)
            Dim objPhoneFieldDescriptor As Act.Framework.Phones.PhoneNumberFieldDescriptor
            Dim ph As Act.Framework.Phones.PhoneNumber
            Dim fd As Act.Framework.Contacts.ContactFieldDescriptor
            For x = 0 To objContactList.Count - 1
                On Error Resume Next
                objContactRecord = objContactList.Item(x)
                If Err.Number <> 0 Then
                    Err.Clear()
                Else
                    For Each fd In objFieldDescriptors
                        Select Case fd.ACTFieldType
                            Case Act.Framework.Database.FieldDataType.acPhoneNumber
                                objPhoneFieldDescriptor = ACTFM.PhoneManager.GetPhoneNumberFieldDescriptor(fd.Name)
                                ph = objPhoneFieldDescriptor.GetValue(objContactRecord)
                                If Not ph Is Nothing Then
                                    ' No comparison is made here: every phone field that has a
                                    ' value gets the replacement code, even when it already holds
                                    ' that code.
                                    ph.CountryCode = txtReplaceCountryCode.Text
                                    objPhoneFieldDescriptor.SetValue(objContactRecord, ph)
                                    ' As in the other handlers, the contact is saved once per
                                    ' phone field. A contact with three phone numbers is updated
                                    ' three times.
                                    objContactRecord.Update()
                                End If
                        End Select
                    Next
                End If
                If x Mod 5 = 0 Then
                    ToolStripStatusLabel1.Text = "Contact " & x & " of " & objContactList.Count
                    Application.DoEvents()
                End If
            Next
            MsgBox("Country Code Replacement Done.")
        End If
ExitHere:
        Exit Sub
ErrorHandler:
        MsgBox("Error on Find and Replace Country Code. Error: " & Err.Description)
        Resume ExitHere
    End Sub
End Class
