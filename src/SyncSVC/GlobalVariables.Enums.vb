Partial Module GlobalVariables

    Public iActivities_To_Transfer As Integer 'Number of ACT! activities gathered for transfer to Outlook.

    ''' <summary>
    ''' Registry settings of the status window: its size, position and the exit flag that ends an
    ''' interactive (-I) run.
    ''' </summary>
    Public Enum INI_SY
        SIZE = 300
        WIDTH = 301
        SB = 302
        POSY = 303
        POSX = 304
    End Enum

    ''' <summary>
    ''' The inbox matching strategy, in the order of the main window's matching combo.
    ''' </summary>
    Public Enum ENUM_COMBO_INBOX_MATCH_STRATEGY
        Pure_Audit_Tracking_Email_Parsing = 0
        Audit_Tracking_and_Email_Subject_Combination = 1
        Email_Subject_Line_Email_Parsing = 2
    End Enum

    Public Enum Inbox_Integration_Matching_Strategies
        Match_Email_Addresses_In_Fields = 0
        Match_Email_Address_On_Subject_Line = 1
        Account_Record_ID = 2
    End Enum

    ''' <summary>
    ''' The attachment strategy: 0 hands the saved e-mail to the ACT! attachment mechanism from a
    ''' temporary file.
    ''' </summary>
    Public Enum Email_Integration_Strategies
        Attachment_Temporary_Email_File_Location = 0
    End Enum

    Public Enum Email_Actions_Options
        No_Action = 0
        Delete_Email = 1
        Move_Email = 2
    End Enum

    Public Enum Email_Location_After_Integration
        No_Action = 0
        Delete_Email = 1
        Move_Email_To_New_Folder = 2
    End Enum

    ''' <summary>
    ''' What to do with a private e-mail, in the order of the main window's privacy combo.
    ''' </summary>
    Public Enum Folder_Email_Privacy_Settings
        Private_No_AttachDetails_History = 0
        Public_History = 1
        Do_NOT_Integrate_History = 2
    End Enum

    ''' <summary>
    ''' What to do when the parsed form matches several contacts, in the order of the duplicate
    ''' action combo.
    ''' </summary>
    Public Enum Parse_Options_For_Multiple_Records
        Integrate_Only_The_First_Records_Of_Found = 0
        Integrate_Only_Matched_Subject_Line_Email = 1
        Integrate_Only_Email_Matches_To_Form_Parsed_Data = 2
    End Enum

    Public Enum iENUM_Date_Filter_Options
        All_Records = 0
    End Enum

End Module
