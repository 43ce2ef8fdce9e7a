''' <summary>The tools that build the main window's field settings from the ACT! fields it lists.</summary>
Public Class SettingsToolsTests
    Inherits ToolsWorld

    Public Sub New()
        ' The base constructor leaves the field matches unlisted, so each test here lists them in
        ' the main window first.
        List_Field_Matches()
    End Sub

    <Fact>
    Public Sub Field_Map_Lists_Each_Act_Field_With_Its_Outlook_Field()
        ' With a handler, Run hands the first frmFieldMap that opens to it, closes that form
        ' afterwards, and fails if none opened.
        Run(Sub() Click(frmMainInterface.ShowFieldMap),
            Sub(frmTool As frmFieldMap)
                Dim oCompany As ListViewItem = frmTool.ListFieldItems.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Company")
                Assert.Equal({"Company", "TBL_CONTACT.COMPANYNAME", "CompanyName"}, oCompany.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(s) s.Text))
                ' This count sets the CSV length checked in the save test.
                Assert.Equal(49, frmTool.ListFieldItems.Items.Count)
            End Sub)
        Assert.Empty(colMessages)
    End Sub

    <Fact>
    Public Sub Field_Map_Saves_Every_Field_To_The_Csv_File()
        Dim strFile As String = Path.Combine(strWork, "fieldmap.csv")
        ' This answers No to the message box that offers to open the saved file, while its text is
        ' still recorded in colMessages.
        strAnswer = "No"
        ' The field map, then its file dialog, answered as a user types the file name and presses its button.
        Run(Sub() Click(frmMainInterface.ShowFieldMap),
            Sub(frmForm As Form)
                ' Because T is Form, the field map and then its save dialog both reach this
                ' handler.
                If TypeOf frmForm Is frmFieldMap Then
                    Click(DirectCast(frmForm, frmFieldMap).SaveAsCSV)
                Else
                    ' The dialog's editable combo box is the file-name box.
                    frmForm.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                    frmForm.Controls.OfType(Of Button).First(Function(b) b.Text = "Save").PerformClick()
                End If
            End Sub)
        Assert.Equal({"Done writing field mapping file. Do you want to open it?"}, colMessages)
        ' The file has one more line than the 49 rows the map lists.
        Assert.Equal(50, File.ReadAllLines(strFile).Length)
    End Sub

    <Fact>
    Public Sub Build_File_As_Puts_The_Chosen_Fields_In_The_Main_Window()
        Run(Sub() Click(frmMainInterface.BuildFileSaveAs),
            Sub(frmTool As frmBuildFileAs)
                ' The build string is emptied so that it holds only the two fields moved over.
                frmTool.txtBuildString.Text = ""
                For Each strField As String In {"Last Name", "First Name"}
                    ' Clearing the selection makes each click move one field, keeping the order
                    ' Last Name, First Name.
                    frmTool.ListBuildFields.SelectedItems.Clear()
                    frmTool.ListBuildFields.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = strField).Selected = True
                    Click(frmTool.MoveFieldOver)
                Next
                Click(frmTool.Button1)
            End Sub)
        Assert.Equal("<[Last Name]><[First Name]>", frmMainInterface.txtFileSaveAsBuild.Text)
        Assert.True(frmMainInterface.bolUserSettingsChanged)
    End Sub

    <Fact>
    Public Sub Custom_Fields_Build_Previews_On_A_Contact_And_Saves_The_Text()
        ' Reading Handle creates the list's window, because the main window is made but never
        ' loaded, so the selection below holds.
        Assert.NotEqual(IntPtr.Zero, frmMainInterface.ListUsers.Handle)
        frmMainInterface.ListUsers.Items(0).Selected = True
        Assert.Equal(1, frmMainInterface.ListUsers.SelectedItems.Count)
        frmMainInterface.txtContactsCustomFieldsText.Text = ""
        Run(Sub() Click(frmMainInterface.BuildCustomField),
            Sub(frmTool As frmCustomFieldsBuild)
                frmTool.ListActFields.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Company").Selected = True
                Click(frmTool.Button3)
                ' The preview uses this test contact, whose company must appear in it.
                frmTool.ListTestContact.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Maria").Selected = True
                Click(frmTool.Button1)
                Assert.Contains("Lopez Logistics", frmTool.txtBuildPreview.Text)
                Click(frmTool.Button4)
            End Sub)
        Assert.Empty(colMessages)
        ' The saved text only has to begin with the Company field as it was added.
        Assert.StartsWith("<Company: [Company]$(CR)$>", frmMainInterface.txtContactsCustomFieldsText.Text)
    End Sub
End Class
