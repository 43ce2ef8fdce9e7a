' Reads the numbered sync options from application registry storage, writes a default back for any
' that are missing or unusable, and copies each value onto frmMainInterface menu items, a checkbox
' and DB_Level flags. Setup_Main_Options does this in one pass: each option is fetched with
' Get_Application_Registry_Data, seeded with Set_Registry_Data when empty (or, for counts,
' non-numeric), then shown as a Checked state or as text. Six contact, activity and task direction
' options also set DB_Level flags. From option 50 onward, errors are skipped when
' bolOnErrorResumeNext is set, and Err.Number decides whether a default gets stored.
#Region "Imports"
Imports System.Windows.Forms
#End Region
Module Setup_Main_Form_Boxes

    Public Sub Setup_Main_Options()


        ' Holds the raw stored text so IsNumeric can be applied to the timed sync and email offset
        ' values before they are displayed.
        Dim strValue As String


        'Setup Contact Creation Options #72 &# 73 #2
        If Get_Application_Registry_Data(72) = "" Then
            ' Writing False here means the next start takes the ElseIf branch instead of seeding
            ' again.
            Set_Registry_Data(72, False)
            DB_Level.iDB_Contacts_ACT_To_Outlook = False
            frmMainInterface.MenuItem99.Checked = False
        ElseIf Get_Application_Registry_Data(72) = False Then
            DB_Level.iDB_Contacts_ACT_To_Outlook = False
            frmMainInterface.MenuItem99.Checked = False
        Else
            DB_Level.iDB_Contacts_ACT_To_Outlook = True
            frmMainInterface.MenuItem99.Checked = True
            ' MenuItem81 is made visible when any of the six direction options is on. Nothing in
            ' this Sub hides it, so its hidden state must already be set before this runs.
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        If Get_Application_Registry_Data(73) = "" Then
            Set_Registry_Data(73, False)
            DB_Level.iDB_Contacts_Outlook_To_ACT = False
            frmMainInterface.MenuItem100.Checked = False
        ElseIf Get_Application_Registry_Data(73) = False Then
            DB_Level.iDB_Contacts_Outlook_To_ACT = False
            frmMainInterface.MenuItem100.Checked = False
        Else
            DB_Level.iDB_Contacts_Outlook_To_ACT = True
            frmMainInterface.MenuItem100.Checked = True
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        'Setup Activity / Task Creation Options #74 - #77 #2
        If Get_Application_Registry_Data(74) = "" Then
            Set_Registry_Data(74, False)
            DB_Level.iDB_Activities_ACT_To_Outlook = False
            frmMainInterface.MenuItem101.Checked = False
        ElseIf Get_Application_Registry_Data(74) = False Then
            DB_Level.iDB_Activities_ACT_To_Outlook = False
            frmMainInterface.MenuItem101.Checked = False
        Else
            DB_Level.iDB_Activities_ACT_To_Outlook = True
            frmMainInterface.MenuItem101.Checked = True
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        If Get_Application_Registry_Data(75) = "" Then
            Set_Registry_Data(75, False)
            DB_Level.iDB_Activities_Outlook_To_ACT = False
            frmMainInterface.MenuItem102.Checked = False
        ElseIf Get_Application_Registry_Data(75) = False Then
            DB_Level.iDB_Activities_Outlook_To_ACT = False
            frmMainInterface.MenuItem102.Checked = False
        Else
            DB_Level.iDB_Activities_Outlook_To_ACT = True
            frmMainInterface.MenuItem102.Checked = True
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        If Get_Application_Registry_Data(76) = "" Then
            Set_Registry_Data(76, False)
            DB_Level.iDB_Tasks_ACT_To_Outlook = False
            frmMainInterface.MenuItem103.Checked = False
        ElseIf Get_Application_Registry_Data(76) = False Then
            DB_Level.iDB_Tasks_ACT_To_Outlook = False
            frmMainInterface.MenuItem103.Checked = False
        Else
            DB_Level.iDB_Tasks_ACT_To_Outlook = True
            frmMainInterface.MenuItem103.Checked = True
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        If Get_Application_Registry_Data(77) = "" Then
            Set_Registry_Data(77, False)
            DB_Level.iDB_Tasks_Outlook_To_ACT = False
            frmMainInterface.MenuItem104.Checked = False
        ElseIf Get_Application_Registry_Data(77) = False Then
            DB_Level.iDB_Tasks_Outlook_To_ACT = False
            frmMainInterface.MenuItem104.Checked = False
        Else
            DB_Level.iDB_Tasks_Outlook_To_ACT = True
            frmMainInterface.MenuItem104.Checked = True
            frmMainInterface.MenuItem81.Visible = True      'Recurring Tasks
        End If

        'SETUP IGNORE DATES OPTION #79
        If Get_Application_Registry_Data(79) = "" Then
            Set_Registry_Data(79, False)
            frmMainInterface.chkIgnoreUpdateDates.Checked = False
        ElseIf Get_Application_Registry_Data(79) = False Then
            frmMainInterface.chkIgnoreUpdateDates.Checked = False
        Else
            frmMainInterface.chkIgnoreUpdateDates.Checked = True
        End If

        'SETUP ASSOCIATE UNLINKED EVENTS #120 #2
        If Get_Application_Registry_Data(120) = "" Then
            Set_Registry_Data(120, False)
            frmMainInterface.MenuItem199.Checked = False
        ElseIf Get_Application_Registry_Data(120) = False Then
            frmMainInterface.MenuItem199.Checked = False
        Else
            frmMainInterface.MenuItem199.Checked = True
        End If

        'SETUP SENT EMAIL CHECK FOLDERS #202 #2
        If Get_Application_Registry_Data(202) = "" Then
            Set_Registry_Data(202, False)
            frmMainInterface.MenuItem26.Checked = False
        ElseIf Get_Application_Registry_Data(202) = False Then
            frmMainInterface.MenuItem26.Checked = False
        Else
            frmMainInterface.MenuItem26.Checked = True
        End If



        'SETUP TIMED SYNC #101 and #102 #3

        strValue = Get_Application_Registry_Data(101)
        ' Both an empty and a non-numeric value fail IsNumeric and are reset to 0. For example, a
        ' stored "abc" becomes 0 and shows "Exchange: 0", while a stored "15" shows "Exchange:
        ' 15". The display text re-reads the value instead of using strValue.
        If Not IsNumeric(strValue) Then
            Set_Registry_Data(101, 0)
            frmMainInterface.MenuItem130.Text = "Exchange: 0"
        Else
            frmMainInterface.MenuItem130.Text = "Exchange: " & Get_Application_Registry_Data(101)
        End If

        strValue = Get_Application_Registry_Data(102)
        If Not IsNumeric(strValue) Then
            Set_Registry_Data(102, 0)
            frmMainInterface.MenuItem131.Text = "Act!: 0"
        Else
            frmMainInterface.MenuItem131.Text = "Act!: " & Get_Application_Registry_Data(102)
        End If

        ' The status handler is called only when DB_Level.iDB_Login_And_Database is True. That
        ' flag is not set in this Sub, so it must already hold its value.
        If DB_Level.iDB_Login_And_Database = True Then Call PCRM_Status_Handling_Module("Form Load DD0102", True, 0)

        'SETUP PST Synch Date Management #104, #540, #541
        'Purpose of re-integration offset is to allow the re-sent emails to have the original sent date for the domain
        strValue = Get_Application_Registry_Data(104)
        ' Re-integration offset counted in weeks. A missing or non-numeric value becomes 3.
        If Not IsNumeric(strValue) Then
            Set_Registry_Data(104, 3)
            frmMainInterface.MenuItem232.Text = "Email Re-Integration Offset (in Weeks): 3"
        Else
            frmMainInterface.MenuItem232.Text = "Email Re-Integration Offset (in Weeks): " & Get_Application_Registry_Data(104)
        End If

        'Purpose of Time Offset is to prevent mailbox replication as items sent appear to have an incorrect date and time in mailboxes
        'Convert Setting to Hours and is negated to add time to date
        strValue = Get_Application_Registry_Data(540)
        ' The value is stored as a positive number of hours and shown with a minus sign added in
        ' front. For example, the default 12 displays as "-12".
        If Not IsNumeric(strValue) Then
            Set_Registry_Data(540, 12)
            frmMainInterface.MenuItem233.Text = "Email Inbox Time Offset (In Hours): -12"
        Else
            frmMainInterface.MenuItem233.Text = "Email Inbox Time Offset (In Hours): -" & Get_Application_Registry_Data(540)
        End If

        strValue = Get_Application_Registry_Data(541)
        ' Same scheme as the inbox offset, with a default of 2 hours shown as "-2".
        If Not IsNumeric(strValue) Then
            Set_Registry_Data(541, 2)
            frmMainInterface.MenuItem234.Text = "Email Sent Items Time Offset (In Hours): -2"
        Else
            frmMainInterface.MenuItem234.Text = "Email Sent Items Time Offset (In Hours): -" & Get_Application_Registry_Data(541)
        End If

        ' Status bar panel 1 reads "Done" here, even though the remaining options below are still
        ' being loaded.
        frmMainInterface.StatusBar1.Panels(1).Text = "Done"

        'SETUP FORCE OVERWRITE OPTION #50 #62 #59 #407 #55 #50 #56 #3
        If bolOnErrorResumeNext Then On Error Resume Next
        If Get_Application_Registry_Data(50) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem132.Checked = True
                Set_Registry_Data(50, True)
                frmMainInterface.MenuItem132.Text = "Timed Force Overwrite Enabled"
            Else
                frmMainInterface.MenuItem132.Checked = True
                frmMainInterface.MenuItem132.Text = "Timed Force Overwrite Enabled"
            End If
        Else
            frmMainInterface.MenuItem132.Checked = False
            frmMainInterface.MenuItem132.Text = "Timed Force Overwrite Disabled"
        End If

        'SETUP SHOW OVERWRITE OPTION #361
        If Get_Application_Registry_Data(361) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem152.Checked = True
                Set_Registry_Data(361, True)
            Else
                frmMainInterface.MenuItem152.Checked = True
            End If
        Else
            frmMainInterface.MenuItem152.Checked = False
        End If

        'SETUP NEW ITEM HANDLING OPTION #362
        If Get_Application_Registry_Data(362) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem153.Checked = True
                Set_Registry_Data(362, True)
            Else
                frmMainInterface.MenuItem153.Checked = True
            End If
        Else
            frmMainInterface.MenuItem153.Checked = False
        End If
        ' The counters stored as options 55 and 56 are shown only while timed force overwrite is
        ' checked. Both are read without any default being seeded.
        If frmMainInterface.MenuItem132.Checked = True Then
            frmMainInterface.MenuItem150.Text = "Timed Force Overwrite Counter: " & Get_Application_Registry_Data(55)
            frmMainInterface.MenuItem74.Text = "Sync Times Left for Next Force Overwrite: " & Get_Application_Registry_Data(56)
        End If


        'SETUP RECURRING DATE HANDLING OPTION #67 #2
        If Get_Application_Registry_Data(67) = "" Then
            frmMainInterface.MenuItem207.Checked = False
            Set_Registry_Data(67, False)
        Else
            frmMainInterface.MenuItem207.Checked = Get_Application_Registry_Data(67)
        End If
        ' When option 66 is empty it is seeded with 0, but MenuItem211's text stays unchanged
        ' until the next run. Option 69 below behaves the same way with a default of 10.
        If Get_Application_Registry_Data(66) = "" Then
            Set_Registry_Data(66, 0)
        Else
            frmMainInterface.MenuItem211.Text = "Current Recurring Count " & Get_Application_Registry_Data(66)
        End If
        If Get_Application_Registry_Data(68) = "" Then
            frmMainInterface.MenuItem209.Checked = False
            Set_Registry_Data(68, False)
        Else
            frmMainInterface.MenuItem209.Checked = Get_Application_Registry_Data(68)
        End If
        If Get_Application_Registry_Data(69) = "" Then
            Set_Registry_Data(69, 10)
        Else
            frmMainInterface.MenuItem210.Text = "Recurring Event Frequency Count: " & Get_Application_Registry_Data(69)
        End If

        'SETUP BACKUP OPTION #62 #2
        If Get_Application_Registry_Data(62) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem108.Checked = True
                Set_Registry_Data(62, True)
            Else
                frmMainInterface.MenuItem108.Checked = True
            End If
        Else
            frmMainInterface.MenuItem108.Checked = False
        End If

        'SETUP ACTIVITY ROLLBACK #59 #2
        If Get_Application_Registry_Data(59) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem191.Checked = True
                Set_Registry_Data(59, True)
            Else
                frmMainInterface.MenuItem191.Checked = True
            End If
        Else
            frmMainInterface.MenuItem191.Checked = False
        End If

        'SETUP ACTIVITY EXCEPTIONS #407 #2
        If Get_Application_Registry_Data(407) = "" Then
            Set_Registry_Data(407, False)
        End If
        If Get_Application_Registry_Data(407) Then
            If Err.Number <> 0 Then
                frmMainInterface.MenuItem164.Checked = True
                Set_Registry_Data(407, True)
            Else
                frmMainInterface.MenuItem164.Checked = True
            End If
        Else
            frmMainInterface.MenuItem164.Checked = False
        End If

        'SETUP PROCESSING LOG DELETION #510 #2
        If Get_Application_Registry_Data(510) = "" Then
            Set_Registry_Data(510, 14)
        End If
        If IsNumeric(Get_Application_Registry_Data(510)) = True Then
            frmMainInterface.mnuProcessingLogMaxDays.Text = "Max Log Days: " & Get_Application_Registry_Data(510)
        Else
            Set_Registry_Data(510, 14)
            frmMainInterface.mnuProcessingLogMaxDays.Text = "Max Log Days: 14"
        End If

        'SETUP PROCESSING LOG COMPRESSION #511 #2
        If Get_Application_Registry_Data(511) = "" Then
            Set_Registry_Data(511, True)
        End If
        If Get_Application_Registry_Data(511) = True Then
            frmMainInterface.MenuItem37.Checked = True
        Else
            frmMainInterface.MenuItem37.Checked = False
        End If

        'SETUP PST INTEGRATION #512 #2
        If Get_Application_Registry_Data(512) = "" Then
            Set_Registry_Data(512, False)
            frmMainInterface.MenuItem39.Checked = False
        ElseIf Get_Application_Registry_Data(512) = False Then
            frmMainInterface.MenuItem39.Checked = False
        Else
            frmMainInterface.MenuItem39.Checked = True
        End If

        'SETUP USING EXCEL CALENDAR FILE #513 #2
        If Get_Application_Registry_Data(513) = "" Then
            Set_Registry_Data(513, False)
            frmMainInterface.MenuItem43.Checked = False
        ElseIf Get_Application_Registry_Data(513) = False Then
            frmMainInterface.MenuItem43.Checked = False
        Else
            frmMainInterface.MenuItem43.Checked = True
        End If


        'SETUP USING ACT CONTACT ADD/UPDATE OPTIMIZATION #520 #2
        If Get_Application_Registry_Data(520) = "" Then
            Set_Registry_Data(520, False)
            frmMainInterface.MenuItem221.Checked = False
        ElseIf Get_Application_Registry_Data(520) = False Then
            frmMainInterface.MenuItem221.Checked = False
        Else
            frmMainInterface.MenuItem221.Checked = True
        End If

        'SETUP ACT TIMED LOGIN APPLICATION #521 #3
        If Get_Application_Registry_Data(521) = "" Then
            Set_Registry_Data(521, 5)
            frmMainInterface.MenuItem222.Text = "Act! Login Timeout Value: 5 Minutes"
        Else
            frmMainInterface.MenuItem222.Text = "Act! Login Timeout Value: " & Get_Application_Registry_Data(521) & " Minutes"
        End If

        'SETUP TELEPHONE COUNTRY CODE #63
        If Len(Get_Application_Registry_Data(63)) = 0 Then
            Set_Registry_Data(63, frmMainInterface.txtCountryCode.Text)
        End If

        'SETUP CONTACT INTEGRATION DETECTION PERCENTAGE MARKER #351 #350 #2
        If Get_Application_Registry_Data(350) = "" Then
            Set_Registry_Data(350, True)
            Set_Registry_Data(351, 5)
            frmMainInterface.MenuItem146.Checked = True
            frmMainInterface.MenuItem148.Text = "Detection Percentage Marker: 5%"
        Else
            frmMainInterface.MenuItem146.Checked = Get_Application_Registry_Data(350)
            frmMainInterface.MenuItem148.Text = "Detection Percentage Marker: " & Get_Application_Registry_Data(351) & "%"
        End If

    End Sub

End Module
