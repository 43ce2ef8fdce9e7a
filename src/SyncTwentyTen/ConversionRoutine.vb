' Helper routines for the sync and conversion code. The first records a user's last-update dates
' in the User_Sync_Settings table through ADODB, and copies them to the main form when that user
' is the one currently shown. Two string helpers prepare text: one quotes a value for recordset
' Find criteria and one strips punctuation from phone numbers. The last reads a folder's item
' count through Redemption. Failures go to PCRM_Status_Handling_Module. Get_Folder_Count also sets
' GlobalVariables.bolCancelConversion, so callers should check that flag after using it.
Imports Act.Framework
Imports System
Imports Redemption
Imports ADODB

Module ConversionRoutine

    Public strContact_Name_Entered As String
    Public bolIgnoreThisContact As Boolean
    Public bolDoNotAskAgain As Boolean
    Dim MyRDOContactItemToUpdate As Redemption.RDOContactItem
    ''' <summary>
    ''' Finds the settings row for the user at iUserIndex and writes d_Conversion_Date to the
    ''' contact column, the calendar column or both, as iWhichDateToUpdate selects. When that user's
    ''' ACT unique ID matches txtCurrentUserID, the form's matching date controls are set to the
    ''' same date.
    ''' </summary>
    Public Sub Update_Conversion_Date_And_Counter_For_User(ByVal iUserIndex As Integer, ByVal d_Conversion_Date As Date, ByVal iCounter As Integer, ByVal iWhichDateToUpdate As GlobalVariables.Which_Intelligent_Updater_Field_To_Update)
        Dim rstUserIDs As New ADODB.Recordset
        Dim strLocation As String
        Dim iLoop As Integer
        Dim iUserIndexID As Integer

        ' Any runtime error jumps to L1, which reports the last strLocation marker so the failing
        ' step can be identified.
        On Error GoTo L1

        strLocation = "UCDACU: 0001"
        Open_Records("User_Sync_Settings", ADODB.CursorLocationEnum.adUseClient, "Update Conversion Date for User", rstUserIDs)

        strLocation = "UCDACU: 0002"
        With rstUserIDs
            ' The criterion is a bare number, so it needs no quoting. If no row matches, the
            ' recordset is at EOF and nothing is written.
            .Find("User_IndexID = " & GlobalVariables.User_Database_Settings(iUserIndex).iIndexID)
            If .EOF = False Then

                strLocation = "UCDACU: 0003"

                Select Case iWhichDateToUpdate
                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.Contacts
                        strLocation = "UCDACU: 0004"
                        .Fields("Intelligent_Updater_Contact_Last_Update").Value = d_Conversion_Date

                        If GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID = GlobalVariables.frmMainInterface.txtCurrentUserID.Text Then
                            GlobalVariables.frmMainInterface.d_Intelligent_Contact_Update_Date.Value = d_Conversion_Date
                        End If

                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.Calendar
                        strLocation = "UCDACU: 0005"
                        .Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_Conversion_Date

                        If GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID = GlobalVariables.frmMainInterface.txtCurrentUserID.Text Then
                            GlobalVariables.frmMainInterface.d_Intelligent_Calendar_Update_Date.Value = d_Conversion_Date
                        End If

                    Case GlobalVariables.Which_Intelligent_Updater_Field_To_Update.All
                        strLocation = "UCDACU: 0006"
                        .Fields("Intelligent_Updater_Contact_Last_Update").Value = d_Conversion_Date

                        strLocation = "UCDACU: 0007"
                        .Fields("Intelligent_Updater_Calendar_Last_Update").Value = d_Conversion_Date

                        If GlobalVariables.User_Database_Settings(iUserIndex).strACTUniqueID = GlobalVariables.frmMainInterface.txtCurrentUserID.Text Then
                            GlobalVariables.frmMainInterface.d_Intelligent_Contact_Update_Date.Value = d_Conversion_Date
                            GlobalVariables.frmMainInterface.d_Intelligent_Calendar_Update_Date.Value = d_Conversion_Date
                        End If
                        strLocation = "UCDACU: 008"
                End Select


                strLocation = "UCDACU: 0010"
                ' Commits the edited fields of the found row before the recordset is closed.
                .Update()
            End If
        End With

        strLocation = "UCDACU: 00011"
        Close_Records(rstUserIDs)
        strLocation = "UCDACU: 00012"

L0:
        Exit Sub
L1:
        ' Reports the error, closes the recordset and resumes at L0, so the caller gets no
        ' exception.
        PCRM_Status_Handling_Module("Error: " & strLocation & " on Update Conversion Date for User. Error: " & Err.Description, True, 0)
        Close_Records(rstUserIDs)
        Resume L0
    End Sub

    ''' <summary>
    ''' Doubles each single quote and wraps the result in single quotes for use in a criteria
    ''' string. For example, O'Brien becomes 'O''Brien', and an empty input becomes two quotes.
    ''' </summary>
    Public Function Search_String_Quote_Fixer(ByVal strSearchString As String) As String
        Dim strString_To_Fix As String

        strString_To_Fix = strSearchString
        strString_To_Fix = Replace(strString_To_Fix, "'", "''")

        strString_To_Fix = "'" & strString_To_Fix & "'"

        Search_String_Quote_Fixer = strString_To_Fix

    End Function

    ''' <summary>
    ''' Removes spaces and the characters . ( ) - : + / \ and keeps everything else, letters
    ''' included. For example, "+1 (555) 123-4567" becomes "15551234567".
    ''' </summary>
    Public Function Clean_Up_Phone_Number(ByVal Phone_Number As String) As String
        Dim strNumber_To_Clean As String
        strNumber_To_Clean = Phone_Number
        strNumber_To_Clean = Replace(strNumber_To_Clean, " ", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, ".", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, "(", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, ")", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, "-", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, ":", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, "+", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, "/", "")
        strNumber_To_Clean = Replace(strNumber_To_Clean, "\", "")

        Clean_Up_Phone_Number = strNumber_To_Clean
    End Function

    Public Function Get_Folder_Count(ByRef MyRDOFolder As RDOFolder, ByVal iUserIndex As Integer) As Integer
        Dim oResult As Object

        Try
            ' Reads a MAPI property from the folder by its numeric tag. A non-numeric result
            ' counts as zero.
            oResult = MyRDOFolder(906100739L)

            If Not IsNumeric(oResult) Then
                oResult = 0 ' Default to Zero
            End If
        Catch ex As Exception
            Try
                ' Used only when the property read throws: counts the folder's items directly
                ' instead.
                oResult = MyRDOFolder.Items.Count
                If Not IsNumeric(oResult) Then
                    oResult = 0 ' Default to Zero
                End If
            Catch e As Exception
                ' An iUserIndex of -1 means there is no user context, so the message leaves out a
                ' user name.
                If iUserIndex = -1 Then
                    PCRM_Status_Handling_Module("Failed to retrieve item count from folder: " & MyRDOFolder.Name, True, 0)
                Else
                    PCRM_Status_Handling_Module("Failed to retrieve item count from folder: " & MyRDOFolder.Name & " for user: " & GlobalVariables.User_Database_Settings(iUserIndex).strACTUsername & ". Aborting synchronization.", True, 0)
                End If

                GlobalVariables.bolCancelConversion = True
                ' Leaves without assigning a result, so the function returns the Integer default
                ' of 0.
                Exit Function
            End Try

        End Try

        Get_Folder_Count = CInt(oResult)
    End Function
End Module
