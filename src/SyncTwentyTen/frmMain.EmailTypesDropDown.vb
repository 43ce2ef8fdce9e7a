' Fills the default inbox and sent-items activity combo boxes with each activity type name from
' the ActivitiesHistoryType records, then adds Other to both.
Imports Microsoft.Win32
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboDefaultSentItemsActivity As System.Windows.Forms.ComboBox
    Friend WithEvents ComboDefaultInboxActivity As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Existing items are not cleared, so each call appends the names again.
    ''' </summary>
    Private Sub Display_Email_Types_Drop_Down()

        Dim RSet As New ADODB.Recordset

        Database_Access_Routines.Open_Records("ActivitiesHistoryType", ADODB.CursorLocationEnum.adUseClient, "Display Email Types Drop Down", RSet)

        ' An empty recordset skips the loop, leaving only Other in each list.
        If RSet.BOF = False Then RSet.MoveFirst()
        While Not RSet.EOF

            ComboDefaultInboxActivity.Items.Add(RSet.Fields("Activity_Type_Name").Value)
            ComboDefaultSentItemsActivity.Items.Add(RSet.Fields("Activity_Type_Name").Value)

            RSet.MoveNext()
        End While
        Database_Access_Routines.Close_Records(RSet)

        ' Added after the loop, so Other always sits last in both lists.
        ComboDefaultInboxActivity.Items.Add("Other")
        ComboDefaultSentItemsActivity.Items.Add("Other")

    End Sub


End Class
