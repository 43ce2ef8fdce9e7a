' Menu, list and control handlers on the main form edit the email-parsing field mappings and the
' opportunity and activity options, and rebuild the local opportunity lookup tables from Act!.
' Nearly every handler follows the same pattern: when bolFirstTimeUp is False it calls
' Check_If_User_Can_Modify_Settings and stores the result in bolUserSettingsChanged, which other
' handlers then read. The two refresh menu commands run in a fixed order: log out of ACTFM, log
' back in with the admin credentials against txtDatabase, check the license and the permission,
' rewrite the data, then End the process. The opportunity tables written by
' Refresh_Opportunity_Lists are the ones the process combo later queries for its stage list.
Imports System.Management
Imports System.ServiceProcess
Imports Act.Framework

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on
    ''' ComboFormParsePostActionOwnership_SelectedIndexChanged can bind to it; ComboFormPostActField
    ''' and ListFormContactFieldListMatch rely on the same declaration for their handlers.
    ''' </summary>
    Friend WithEvents ComboFormParsePostActionOwnership As System.Windows.Forms.ComboBox
    Friend WithEvents GroupFormContactFieldValue As System.Windows.Forms.GroupBox
    Friend WithEvents ListFormContactFieldListMatch As System.Windows.Forms.ListView

    Friend WithEvents ComboFormPostActField As System.Windows.Forms.ComboBox

    Friend WithEvents GroupFormRoundRobin As System.Windows.Forms.GroupBox
    Friend WithEvents txtFormContactFieldID As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Updates the field list on which the parsing-strategy context menu was opened, using a text
    ''' file with one row per line. A row changes only an item whose Tag equals the row's second
    ''' coded item, and items with no matching row keep their values.
    ''' </summary>
    Private Sub ImportFromCSVToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportFromCSVToolStripMenuItem.Click

        Dim MyOpenFileDialog1 As New OpenFileDialog
        Dim FileLine As String
        Dim SourceString As String

        Try
            With MyOpenFileDialog1
                .AutoUpgradeEnabled = True
                .DefaultExt = ".txt"
                ' The DialogResult is ignored; a cancelled dialog leaves FileName empty, and the
                ' length test below then skips the import.
                .ShowDialog()
            End With
        Catch ex As Exception
            MsgBox("Error on showdialog. Error: " & Err.Description & "Restart torvolio Sync and try again.")
            Err.Clear()
            Exit Sub
        End Try

        If Len(MyOpenFileDialog1.FileName) > 0 Then

            Dim CurrentRecord As Integer = 0
            Dim tempitem As ListViewItem
            Try

                ' Uses legacy file number 1 for the whole read loop, so no other code may hold
                ' number 1 open at the same time; -1 keeps the default record length.
                FileOpen(1, MyOpenFileDialog1.FileName, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Catch ex As Exception
                MsgBox("Failed to Open input file " & MyOpenFileDialog1.FileName)
                FileClose(1)
                Exit Sub
            End Try
            Try
                Do Until EOF(1)
                    FileLine = LineInput(1)
                    SourceString = Get_Item_From_Coded_String(FileLine, 2)

                    ' SourceControl is the control that opened the context menu, so the import
                    ' goes to whichever list was right-clicked. If it was any other control, every
                    ' line is still read but nothing changes.
                    Select Case mnuEmailParsingStrategy.SourceControl.Name
                        Case "ListACTFieldMatch"
                            For Each tempitem In ListACTFieldMatch.Items

                                ' Only the first item with this Tag is updated (Exit For). Coded
                                ' items 4 to 8 of the line map in order onto sub-items 1 to 5, so
                                ' a row's 8th item becomes the Yes/No note column set by the note
                                ' menu handlers.
                                If tempitem.Tag = SourceString Then
                                    tempitem.SubItems(1).Text = Get_Item_From_Coded_String(FileLine, 4)
                                    tempitem.SubItems(2).Text = Get_Item_From_Coded_String(FileLine, 5)
                                    tempitem.SubItems(3).Text = Get_Item_From_Coded_String(FileLine, 6)
                                    tempitem.SubItems(4).Text = Get_Item_From_Coded_String(FileLine, 7)
                                    tempitem.SubItems(5).Text = Get_Item_From_Coded_String(FileLine, 8)
                                    Exit For
                                End If
                            Next
                        Case "ListOpportunityFields"
                            For Each tempitem In ListOpportunityFields.Items

                                If tempitem.Tag = SourceString Then
                                    tempitem.SubItems(1).Text = Get_Item_From_Coded_String(FileLine, 4)
                                    tempitem.SubItems(2).Text = Get_Item_From_Coded_String(FileLine, 5)
                                    tempitem.SubItems(3).Text = Get_Item_From_Coded_String(FileLine, 6)
                                    tempitem.SubItems(4).Text = Get_Item_From_Coded_String(FileLine, 7)
                                    tempitem.SubItems(5).Text = Get_Item_From_Coded_String(FileLine, 8)
                                    Exit For
                                End If
                            Next
                    End Select

                Loop
            Catch ex As Exception
                MsgBox("Error on importing file. Err: " & Err.Description)
                Err.Clear()
            End Try
            ' Closed in a separate Try so the file is released even after the read loop's error
            ' was caught and reported.
            Try
                FileClose(1)
            Catch ex As Exception
                Err.Clear()
            End Try

            ' Set even when the import stopped partway on an error, so rows applied before the
            ' failure still count as a settings change.
            bolUserSettingsChanged = True


            MsgBox("Import Done")
        End If
    End Sub

    ''' <summary>
    ''' Prompts for the Act! default stored in sub-item 4 of the selected field, prefilled with the
    ''' current value.
    ''' </summary>
    Private Sub AddEditToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddEditToolStripMenuItem2.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If

        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        End If

        ' While bolFirstTimeUp is True the check above is skipped, so the handler proceeds or
        ' stops based on whatever bolUserSettingsChanged already holds.
        If bolUserSettingsChanged = False Then
            Exit Sub
        End If


        Dim strACTDefaultValue As String

        strACTDefaultValue = InputBox("Act! Default: ", "Enter Act! Default Value in case field is empty", Current_Email_Parsing_Field.SubItems(4).Text)

        ' InputBox returns an empty string on Cancel as well as on blank input, so an empty answer
        ' keeps the old value; the Clear menu item is the way to blank the column.
        If strACTDefaultValue.Length = 0 Then
            Exit Sub
        End If

        Current_Email_Parsing_Field.SubItems(4).Text = strACTDefaultValue
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        End If
    End Sub

    ''' <summary>
    ''' Blanks the Act! default column (sub-item 4). The permission check runs after the cell is
    ''' cleared, and its result only updates bolUserSettingsChanged.
    ''' </summary>
    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If


        Current_Email_Parsing_Field.SubItems(4).Text = ""

        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        End If
    End Sub

    Private Sub Label137_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label137.Click

    End Sub

    Private Sub CreateNoteInActToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateNoteInActToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If


        ' "Yes" and "No" in sub-item 5 are the only two values these menu items write; the CSV
        ' import can put any text there.
        Current_Email_Parsing_Field.SubItems(5).Text = "Yes"

        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        End If
    End Sub

    Private Sub DoNotCreateNotInActToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoNotCreateNotInActToolStripMenuItem.Click
        If Current_Email_Parsing_Field Is Nothing Then
            MsgBox("You must first select a field.")
            Exit Sub
        End If


        Current_Email_Parsing_Field.SubItems(5).Text = "No"

        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()

        End If
    End Sub

    ''' <summary>
    ''' Logs in again as the Act! admin, then runs Remove_Non_Existent_Users only after the login,
    ''' license and permission checks all pass. Any failure returns with the session already logged
    ''' out.
    ''' </summary>
    Private Sub MenuItem202_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem202.Click

        Logout_From_ACTFM()
        If DB_Level.iDB_Login_And_Database = True Then

            PCRM_Status_Handling_Module("RDF 1000-a", True, 0)
        End If


        Dim temp_Login As Login_Record

        ' ACT_Admin_Username is passed twice, once in each of the first two parameter positions of
        ' the login helper.
        temp_Login = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)
        ' Lets the form process pending messages after the blocking login call, before any message
        ' box is shown.
        System.Windows.Forms.Application.DoEvents()
        If Not temp_Login.bolLoginSuccess Then
            MsgBox("Failed to Login to Act!")
            Exit Sub
        End If

        If Not bolValidLicense Then
            MsgBox("Your license has expired.", , "torvolio Sync")
            Exit Sub
        End If

        If Not Check_If_User_Can_Modify_Settings() Then
            Exit Sub
        End If
        Remove_Non_Existent_Users()
        ' The End statement after this line terminates the process at once, so the user has to
        ' start the program again for the refreshed user list to apply.
        MsgBox("User list has been refreshed. You must now restart torvolio Sync.", , "torvolio Sync")
        bolUserSettingsChanged = False

        End


    End Sub
    ''' <summary>
    ''' Rebuilds the opportunity lookup tables and then the opportunity field data from a fresh
    ''' admin session, and terminates the program afterwards.
    ''' </summary>
    Private Sub Refresh_Opportunity_Fields_and_Lists(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem204.Click
        Logout_From_ACTFM()
        If DB_Level.iDB_Login_And_Database = True Then

            PCRM_Status_Handling_Module("RDF 1000-a", True, 0)
        End If

        ' Checked after the logout, so an empty database box leaves the program logged out with no
        ' message.
        If Len(txtDatabase.Text) = 0 Then
            Exit Sub
        End If

        Dim temp_Login As Login_Record
        temp_Login = ACT_Login_With_Username_And_Password(ACT_Admin_Username, ACT_Admin_Username, ACT_Admin_Password, txtDatabase.Text, True)
        System.Windows.Forms.Application.DoEvents()
        If Not temp_Login.bolLoginSuccess Then
            MsgBox("Failed to Login to Act!")
            Exit Sub
        End If

        If Not bolValidLicense Then
            MsgBox("Your license has expired.", , "torvolio Sync")
            Exit Sub
        End If

        If Not Check_If_User_Can_Modify_Settings() Then
            Exit Sub
        End If
        ' The lists are rebuilt before the field refresh, and both run against the ACTFM session
        ' opened by the admin login above.
        Refresh_Opportunity_Lists()

        Refresh_Opportunities_Fields_DB_On_An_Open_ACTFM()


        MsgBox("Refresh of Opportunities Lists Done. torvolio Sync Needs to Exit.")
        End
    End Sub

    ''' <summary>
    ''' Empties all four opportunity tables first, then refills each from the live Act! framework.
    ''' Each table gets a fresh Recordset, opened with a server-side cursor and closed before the
    ''' next table is opened. A failure partway through leaves the tables that were not yet refilled
    ''' empty.
    ''' </summary>
    Private Sub Refresh_Opportunity_Lists()

        Delete_All_Records_In_Recordset("Opportunity_Reasons")
        Delete_All_Records_In_Recordset("Opportunity_Process")
        Delete_All_Records_In_Recordset("Opportunity_Products")
        Delete_All_Records_In_Recordset("Opportunity_Stage")
        'get Reasons from Act

        Dim ReasonPicks As Act.Framework.PickLists.PickList
        Dim rsPicks As New ADODB.Recordset
        Open_Records("Opportunity_Reasons", ADODB.CursorLocationEnum.adUseServer, "refresh picks1", rsPicks)


        ReasonPicks = ACTFM.Opportunities.GetPickList(Act.Framework.Opportunities.StandardOpportunityField.Reason)
        Dim i As Integer

        For i = 0 To ReasonPicks.Items.Count - 1
            rsPicks.AddNew()
            ' Only the reason name is cut to the column's DefinedSize. For example, a 60-character
            ' reason stored in a column sized 50 keeps its first 50 characters, while process,
            ' product and stage names are written unchanged.
            rsPicks.Fields("Reasons_Name").Value = Strings.Left(ReasonPicks.Items.Item(i).Value, rsPicks.Fields("Reasons_Name").DefinedSize)

            rsPicks.Update()
        Next


        Close_Records(rsPicks)


        rsPicks = New ADODB.Recordset

        Open_Records("Opportunity_Process", ADODB.CursorLocationEnum.adUseServer, "refresh picks2", rsPicks)


        For i = 0 To ACTFM.StageManager.Processes.Count - 1

            rsPicks.AddNew()
            rsPicks.Fields("Process_Name").Value = ACTFM.StageManager.Processes(i).Name

            rsPicks.Update()
        Next
        Close_Records(rsPicks)

        rsPicks = New ADODB.Recordset


        Open_Records("Opportunity_Products", ADODB.CursorLocationEnum.adUseServer, "refresh picks3", rsPicks)

        Dim ProductPicks As Act.Framework.Opportunities.ProductList
        ProductPicks = ACTFM.Products.GetProducts(Nothing)
        Dim ProductPick As Act.Framework.Opportunities.Product

        For Each ProductPick In ProductPicks

            rsPicks.AddNew()
            rsPicks.Fields("Product_Name").Value = ProductPick.Name

            rsPicks.Update()
        Next
        Close_Records(rsPicks)

        rsPicks = New ADODB.Recordset

        Open_Records("Opportunity_Stage", ADODB.CursorLocationEnum.adUseServer, "refresh picks2", rsPicks)
        Dim iCount As Integer
        ' Writes one row per stage of every process, so two processes with 3 and 4 stages give 7
        ' rows. Each row carries its parent Process_Name and Stage_Number, which the process combo
        ' uses to filter and order the stages.
        For i = 0 To ACTFM.StageManager.Processes.Count - 1
            For iCount = 0 To ACTFM.StageManager.Processes(i).Stages.Count - 1
                rsPicks.AddNew()
                rsPicks.Fields("Stage_Name").Value = ACTFM.StageManager.Processes(i).Stages(iCount).Name
                rsPicks.Fields("Stage_Number").Value = ACTFM.StageManager.Processes(i).Stages(iCount).Number
                ' The stage ID is stored as its string form, not as a GUID value.
                rsPicks.Fields("Stage_GUID").Value = ACTFM.StageManager.Processes(i).Stages(iCount).ID.ToString
                rsPicks.Fields("Process_Name").Value = ACTFM.StageManager.Processes(i).Name

                rsPicks.Update()
            Next
        Next

        Close_Records(rsPicks)
    End Sub

    ''' <summary>
    ''' Refills the stage combo with the stages of the chosen process, ordered by Stage_Number as
    ''' written by Refresh_Opportunity_Lists. An empty process text leaves the stage list empty, and
    ''' "&lt;None&gt;" also clears the stage text.
    ''' </summary>
    Private Sub ComboFormOpportunityProcess_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormOpportunityProcess.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If


        ComboFormOpportunityStage.Items.Clear()

        If Len(ComboFormOpportunityProcess.Text) > 0 Then
            If ComboFormOpportunityProcess.Text = "<None>" Then
                ComboFormOpportunityStage.Text = ""
                Exit Sub
            End If
            Dim SQLString As String
            ' Single quotes in the process name are doubled so the name stays inside the SQL
            ' literal; for example, Bob's Sales becomes Bob''s Sales.
            SQLString = "Select * from Opportunity_Stage Where (Opportunity_Stage.Process_Name = '" & _
                Replace(ComboFormOpportunityProcess.Text, "'", "''") & "') Order by Opportunity_Stage.Stage_Number ASC;"
            Dim rsTemp As New ADODB.Recordset
            Open_Records(SQLString, ADODB.CursorLocationEnum.adUseClient, "Combo Processes", rsTemp)
            Do While rsTemp.EOF = False
                ' Stage_Name is passed through Check_For_DBNull_String_With_Value before being
                ' added to the combo.
                ComboFormOpportunityStage.Items.Add(Check_For_DBNull_String_With_Value(rsTemp.Fields("Stage_Name").Value))
                rsTemp.MoveNext()
            Loop
            Close_Records(rsTemp)
        End If
    End Sub

    ''' <summary>
    ''' The permission check runs first; afterwards the group's Enabled state simply follows the
    ''' checkbox. This handler is bound to CheckStateChanged, not CheckedChanged.
    ''' </summary>
    Public Sub chkFormScheduleAnActivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFormScheduleAnActivity.CheckStateChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If chkFormScheduleAnActivity.Checked Then
            grpParseScheduleActivityStaticNewContact.Enabled = True
        Else
            grpParseScheduleActivityStaticNewContact.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only records the permission result; the selected value itself is read elsewhere. The text
    ''' and combo handlers that follow use the same pattern, and any change made while
    ''' bolFirstTimeUp is True leaves bolUserSettingsChanged as it was.
    ''' </summary>
    Private Sub ComboformNewContactActivity_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboformNewContactActivity.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtFormNewContactActivityOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformNewContactActivityRegarding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtformNewContactActivityRegarding.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' Enables the new-contact opportunity group only while the box is checked.
    ''' </summary>
    Public Sub chkformscheduleopportunity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkformscheduleopportunity.CheckedChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If chkformscheduleopportunity.Checked Then
            grpParseOpportunityNewContact.Enabled = True
        Else
            grpParseOpportunityNewContact.Enabled = False
        End If

    End Sub

    Private Sub txtformOpportunityName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtformOpportunityName.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ComboFormOpportunityReason_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormOpportunityReason.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ComboFormOpportunityStage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormOpportunityStage.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub ComboFormOpportunityProduct_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormOpportunityProduct.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformOpportunityQuantity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtformOpportunityQuantity.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformOpportunityDateOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' Enables the activity-update group only while the box is checked; the handler binds to
    ''' chkformAttachScheduleActivity despite its method name.
    ''' </summary>
    Public Sub chkfromAttachScheduleActivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkformAttachScheduleActivity.CheckedChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        If chkformAttachScheduleActivity.Checked Then
            grpParseActivityUpdate.Enabled = True
        Else
            grpParseActivityUpdate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Bound to ComboformUpdateActivityType, not to a control named after the method.
    ''' </summary>
    Private Sub ComboformAttachActivityType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboformUpdateActivityType.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformAttachTimeOffset_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    Private Sub txtformAttachRegarding_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtformAttachRegarding.TextChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
    End Sub

    ''' <summary>
    ''' Assigning ListViewItemSorter makes the ListView re-sort with the new comparer, and that is
    ''' where the ordering by the clicked column comes from. The Sort call before it uses whichever
    ''' comparer was set on the previous click.
    ''' </summary>
    Private Sub ListFormContactFieldListMatch_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListFormContactFieldListMatch.ColumnClick
        ListFormContactFieldListMatch.Sorting = SortOrder.Ascending
        ListFormContactFieldListMatch.Sort()
        ListFormContactFieldListMatch.ListViewItemSorter = New MyListComparer.ListViewItemComparer(e.Column)
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Fills txtFormContactFieldID from the field chosen in ComboFormPostActField, but only when
    ''' bolUserSettingsChanged is True. If it is False, the ID box keeps its old text.
    ''' </summary>
    Private Sub ComboFormPostActField_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormPostActField.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If

        If bolUserSettingsChanged = True Then
            ' The ownership combo is tested here, not the field combo, so an ownership of "<None>"
            ' clears the ID whatever field is chosen.
            If ComboFormParsePostActionOwnership.Text = "<None>" Then
                txtFormContactFieldID.Text = ""
                Exit Sub
            End If

            Dim tempitem As ListViewItem

            ' There is no Exit For, so if several items share the same Text, the ID comes from the
            ' last matching item. With no match, the box keeps its previous text.
            For Each tempitem In ListFieldsToConvert.Items

                If tempitem.Text = ComboFormPostActField.Text Then
                    txtFormContactFieldID.Text = Get_Item_From_Coded_String(tempitem.Tag, 1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The selected index sets which options group is shown: 1 shows round robin, 2 shows the
    ''' contact-field-value group, and 0 or 3 hide both. Index -1, meaning no selection, matches no
    ''' case and leaves visibility unchanged.
    ''' </summary>
    Private Sub ComboFormParsePostActionOwnership_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboFormParsePostActionOwnership.SelectedIndexChanged
        If bolFirstTimeUp = False Then
            bolUserSettingsChanged = Check_If_User_Can_Modify_Settings()
        End If
        Select Case ComboFormParsePostActionOwnership.SelectedIndex
            Case 0
                GroupFormContactFieldValue.Visible = False
                GroupFormRoundRobin.Visible = False
            Case 1
                GroupFormContactFieldValue.Visible = False
                GroupFormRoundRobin.Visible = True
                ' The first coded item of Current_User.Tag is passed to both display helpers, so
                ' the groups are filled for the user currently selected.
                Display_Round_Robin_Users(Get_Item_From_Coded_String(Current_User.Tag, 1))
            Case 2
                GroupFormContactFieldValue.Visible = True
                GroupFormRoundRobin.Visible = False
                Display_Form_Ownership_By_Value(Get_Item_From_Coded_String(Current_User.Tag, 1))
            Case 3
                GroupFormContactFieldValue.Visible = False
                GroupFormRoundRobin.Visible = False
        End Select
    End Sub


End Class
