' Fills a field map list from the main form's fields-to-convert and new-fields lists, and lets the
' user export it as a CSV file. On load, each row takes the source field name, a value decoded
' from the source item's Tag, the target field name, and a Yes or No read from the Tag of the
' matching new field. A "-" fills in wherever there is no target or no match. The export writes
' the first four column headers, then the first four cells of every row.
Imports System.IO
Public Class frmFieldMap

    Private Sub frmFieldMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo L1
        Dim x As Integer

        ' Clear list 
        If ListFieldItems.Items.Count > 0 Then
            ' Removes items from the end backward so the remaining indices stay valid while items
            ' are removed.
            For x = ListFieldItems.Items.Count To 1 Step -1
                ListFieldItems.Items.Remove(ListFieldItems.Items(x - 1))
            Next
        End If
        Dim lviTemp As ListViewItem
        Dim lviTarget As ListViewItem
        For x = 0 To (frmMainInterface.ListFieldsToConvert.Items.Count - 1)
            ' Add item to field map
            lviTemp = frmMainInterface.ListFieldsToConvert.Items(x)
            lviTarget = ListFieldItems.Items.Add(lviTemp.SubItems.Item(0).Text)
            ' The second column is element 1 of the source item's coded Tag string.
            lviTarget.SubItems.Add(Get_Item_From_Coded_String(lviTemp.Tag, 1))
            lviTarget.SubItems.Add(lviTemp.SubItems(2).Text)
            ' An empty target name means the field has no mapping, so both lookup columns get "-".
            If Len(lviTemp.SubItems(2).Text) = 0 Then
                lviTarget.SubItems.Add("-")
                lviTarget.SubItems.Add("-")
            Else
                For y As Integer = 0 To frmMainInterface.ListNewOutlookFields.Items.Count - 1
                    ' Names are matched without regard to case, and each match adds one cell, so a
                    ' target name listed twice adds two cells.
                    If UCase(frmMainInterface.ListNewOutlookFields.Items(y).SubItems(0).Text.ToString) = UCase(lviTemp.SubItems(2).Text.ToString) Then
                        If Get_Item_From_Coded_String(frmMainInterface.ListNewOutlookFields.Items(y).Tag, 1) = "1" Then
                            lviTarget.SubItems.Add("Yes")
                        Else
                            lviTarget.SubItems.Add("No")
                        End If
                    End If
                   
                Next
                ' SubItems counts the item text as cell 0, so after the three added above the
                ' count is 3 and a Yes or No makes it 4. A count below 4 means no new field
                ' matched, and "-" keeps the column filled.
                If lviTarget.SubItems.Count < 4 Then lviTarget.SubItems.Add("-")
            End If
        Next
L0:
        Exit Sub
L1:
        MsgBox("Error on generating field map. Error: " & Err.Description)
        Resume L0
    End Sub

    Private Sub SaveAsCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsCSV.Click
        Dim SaveDialog As New SaveFileDialog
        Dim CSVFileName As String
        SaveDialog.ShowDialog()
        ' Cancelling the dialog leaves FileName empty, so nothing is written.
        If Len(SaveDialog.FileName) = 0 Then Exit Sub
        On Error GoTo L1
        ' The check ignores case, so "map" becomes "map.csv" and "Map.CSV" is kept as it is.
        If UCase(Microsoft.VisualBasic.Right(SaveDialog.FileName, 4)) = ".CSV" Then
            CSVFileName = SaveDialog.FileName
        Else
            CSVFileName = SaveDialog.FileName & ".csv"
        End If
        Dim objFile As New StreamWriter(CSVFileName)
        Dim strDataToWrite As String
        Dim lvi As ListViewItem
        ' First, write the actual column names to the file (row 1)
        strDataToWrite = ""
        Dim x As Integer = 0
        Do
            ' If data contains , then encapsulate it with "
            If InStr(ListFieldItems.Columns.Item(x).Text, ",") > 0 Then
                strDataToWrite = strDataToWrite & Chr(34) & ListFieldItems.Columns.Item(x).Text & Chr(34)
            Else
                strDataToWrite = strDataToWrite & ListFieldItems.Columns.Item(x).Text
            End If
            ' Leaving the loop at column 3, before the comma is added, keeps a trailing comma off
            ' the line.
            If x = 3 Then Exit Do
            strDataToWrite = strDataToWrite & ","
            x = x + 1
        Loop Until x > 3
        objFile.WriteLine(strDataToWrite)
        strDataToWrite = ""
        For Each lvi In ListFieldItems.Items
            x = 0
            Do
                ' If data contains , then encapsulate it with "
                If InStr(lvi.SubItems.Item(x).Text, ",") > 0 Then
                    strDataToWrite = strDataToWrite & Chr(34) & lvi.SubItems.Item(x).Text & Chr(34)
                Else
                    strDataToWrite = strDataToWrite & lvi.SubItems.Item(x).Text
                End If
                If x = 3 Then Exit Do
                strDataToWrite = strDataToWrite & ","
                x = x + 1
            Loop Until x > 3
            objFile.WriteLine(strDataToWrite)
            strDataToWrite = ""
        Next
L0:
        ' Reached only on success: the file is closed first, then the user is offered to open it.
        If objFile Is Nothing Then Exit Sub
        objFile.Close()
        Dim intResponse As MsgBoxResult
        intResponse = MsgBox("Done writing field mapping file. Do you want to open it?", MsgBoxStyle.YesNo)
        If intResponse = MsgBoxResult.Yes Then
            Display_HTML_Page(CSVFileName, True)
        End If
        Exit Sub
L1:
        MsgBox("Error on saving field map to file. Error: " & Err.Description)
        ' On error the writer is closed if it was created, and the open prompt is skipped.
        If objFile IsNot Nothing Then objFile.Close()
        Exit Sub
    End Sub
End Class
