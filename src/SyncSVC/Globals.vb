' Loads per-user contact ownership rules from the database and links each rule to a user in the
' Act framework, using ADODB recordsets opened through Open_Records. It also locates records in
' those recordsets, builds SQL filter clauses that the Act framework applies to queries, fills the
' license manager's settings, and reads the processor ID through WMI. Database errors are logged
' through PCRM_Status_Handling_Module, and a failure while loading ownership rules marks the
' current user to stop processing.
Imports Act.Shared.Collections
Imports Act.Framework
Imports Act.Framework.Users
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Web
Imports Microsoft.VisualBasic.DateAndTime
Imports System.Management
Imports ADODB.Recordset
Imports ADODB.Fields
Imports ADODB.Field
Imports ADODB.Parameter
Imports ADODB.Parameters
Imports Microsoft.VisualBasic
Imports System.Net.WebRequestMethods
Imports System.DirectoryServices
Imports System.Reflection
Imports System.Web.Mail
Imports System.Web.UI
Imports System.ComponentModel
Imports System.IO

Partial Module Database_Access_Routines
    ''' <summary>
    ''' Fills EmailIntegration.Owner_Assignments for the user at iUserIndex with one entry per row
    ''' whose Form_User_Index equals that user's iIndexID.
    ''' </summary>
    Public Sub Create_Ownerhship_By_Contact_Field_Array(ByVal iUserIndex As Int32)
        On Error GoTo ErrorHandler
        Dim rstAcctCntLinkRSet As New ADODB.Recordset
        Dim strSQL As String
        strSQL = "Select * from FormParseContactFieldList Where (Form_User_Index = " & User_Database_Settings(iUserIndex).iIndexID & ");"

        ' A client-side cursor is requested so that RecordCount gives the real row count, which is
        ' needed to size the array.
        Open_Records(strSQL, ADODB.CursorLocationEnum.adUseClient, "CRRA: 1", rstAcctCntLinkRSet)
        With rstAcctCntLinkRSet
            If .RecordCount > 0 Then
                Dim iCount As Integer
                iCount = .RecordCount
                ' The array is sized to exactly the row count, so three rows give ReDim (2), which
                ' is indices 0 to 2, and iCtr fills each slot in order.
                ReDim User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCount - 1)
            Else
                PCRM_Status_Handling_Module("WARNING: Contact Ownership Array has no entries. Using default.")

                ' With no rules, the ownership strategy is set to 0 and the array is left as it
                ' was.
                User_Database_Settings(iUserIndex).EmailIntegration.iComboFormParseOwnershipStrategy = 0
                Close_Records(rstAcctCntLinkRSet)
                GoTo Resume_Code
            End If
            If Not .BOF Then .MoveFirst()
            Dim iCtr As Integer = 0
            Dim User As User
            While Not .EOF
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).ID = .Fields("ID").Value
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strOperand1 = Check_For_DBNull_String_With_Value(.Fields("Operand1").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strOperand1Value = Check_For_DBNull_String_With_Value(.Fields("Operand1Value").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strOperand2 = Check_For_DBNull_String_With_Value(.Fields("Operand2").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strOperand2Value = Check_For_DBNull_String_With_Value(.Fields("Operand2Value").Value)
                User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strUser_Act_ID = Check_For_DBNull_String_With_Value(.Fields("User_Act_ID").Value)
                ' This is a linear scan of every Act user for each row. If no user ID matches
                ' strUser_Act_ID, auAct_User keeps whatever value that array slot already held.
                For Each User In ACTFM.Users.Users
                    ' IDs are compared as strings, so the stored User_Act_ID must match the exact
                    ' text form of the user's ID.
                    If User.ID.ToString = User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).strUser_Act_ID Then
                        User_Database_Settings(iUserIndex).EmailIntegration.Owner_Assignments(iCtr).auAct_User = User
                        Exit For
                    End If
                Next
                iCtr = iCtr + 1
                .MoveNext()
            End While
        End With
Resume_Code:
        Close_Records(rstAcctCntLinkRSet)
        Exit Sub
' Any error is logged and the user is flagged to stop processing, then control resumes at
' Resume_Code, which closes the recordset.
ErrorHandler:
        PCRM_Status_Handling_Module("Error on CRRA. Error: " & Err.Description)
        Set_Stop_Processing_This_User(True)
        Resume Resume_Code
    End Sub
    ''' <summary>
    ''' Returns True when the cursor lands on a matching record and False when it ends at EOF or an
    ''' error occurs. The match is made either on a named field, on ACT_Item_ID through Find, or
    ''' through the recordset's index with Seek.
    ''' </summary>
    Public Function Find_Record_In_Recordset(ByRef rstMyRecordset As ADODB.Recordset, ByVal strFindValue As String, Optional ByVal bolFindFlag As Boolean = False, Optional ByVal strFindField As String = "", Optional ByVal bolisNumber As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        ' An empty strFindField when bolFindFlag is set ends the whole program with End, after
        ' logging the problem.
        If bolFindFlag Then
            If strFindField = "" Then
                PCRM_Status_Handling_Module("Error on Find Record in Recordset. Empty Find Field. Terminating Sync")
                End
            End If
            ' Numeric values are placed in the criteria without quotes, while text values are
            ' wrapped in single quotes.
            If bolisNumber Then
                ' The search runs backward from the current record first. If that misses, the
                ' cursor rests at BOF and the forward search then scans from the start, so a match
                ' anywhere is found in two passes at most.
                If Not rstMyRecordset.BOF Then rstMyRecordset.Find("[" & strFindField & "] = " & strFindValue, , ADODB.SearchDirectionEnum.adSearchBackward)
                If rstMyRecordset.BOF Then rstMyRecordset.Find("[" & strFindField & "] = " & strFindValue, , ADODB.SearchDirectionEnum.adSearchForward)
            Else
                If Not rstMyRecordset.BOF Then rstMyRecordset.Find("[" & strFindField & "] = '" & strFindValue & "'", , ADODB.SearchDirectionEnum.adSearchBackward)
                If rstMyRecordset.BOF Then rstMyRecordset.Find("[" & strFindField & "] = '" & strFindValue & "'", , ADODB.SearchDirectionEnum.adSearchForward)
            End If
        Else
            ' bolUseFindInstedOfSeek chooses between a quoted Find on ACT_Item_ID and Seek, which
            ' requires the recordset to have an active index.
            If bolUseFindInstedOfSeek Then
                If Not rstMyRecordset.BOF Then rstMyRecordset.Find("[ACT_Item_ID] = '" & strFindValue & "'", , ADODB.SearchDirectionEnum.adSearchBackward)
                If rstMyRecordset.BOF Then rstMyRecordset.Find("[ACT_Item_ID] = '" & strFindValue & "'", , ADODB.SearchDirectionEnum.adSearchForward)
            Else
                rstMyRecordset.Seek(strFindValue)
            End If
        End If
        ' Both Find and Seek leave the cursor at EOF when nothing matches, so EOF alone decides
        ' the result.
        If rstMyRecordset.EOF = True Then
            Return False
        Else
            Return True
        End If
ResumeCode:
        Exit Function
ErrorHandler:
        Find_Record_In_Recordset = False
        Resume ResumeCode
    End Function

End Module

''' <summary>
''' Supplies the Act framework with a WHERE fragment that keeps rows whose column is on or after a
''' start time.
''' </summary>
Public Class ModificationFilterCriteria
    Implements Act.Framework.IFilterCriteria

    Private SQLClause As String

    Public Sub New(ByVal ColumnName As String, ByVal d_BeginDate As DateTime)
        ' The time is formatted to the minute, so a start of 09:30:45 becomes 09:30, and rows from
        ' that whole minute are included.
        SQLClause = ColumnName & " >= '" & Format(d_BeginDate, "yyyy-MM-dd HH:mm") & "' "
    End Sub

    Public Function GetClause() As String Implements Act.Framework.IFilterCriteria.GetClause
        Return SQLClause
    End Function
End Class
''' <summary>
''' Supplies an exact-match filter on an email field for Act framework queries.
''' </summary>
Public Class ContactEmailSearch
    Implements Act.Framework.IFilterCriteria

    Private SQLClause As String

    Public Sub New(ByVal iNumber_Of_Fields As Int32, ByVal strEmailValue As String, ByVal strField1 As String, Optional ByVal strField2 As String = "", _
                   Optional ByVal strField3 As String = "", Optional ByVal strField4 As String = "", Optional ByVal strField5 As String = "")
        ' The clause is built only when iNumber_Of_Fields is 1, comparing strField1 with the
        ' value.
        Select Case iNumber_Of_Fields
            Case 1
                ' Single quotes in the value are doubled, so O'Neil becomes O''Neil and stays
                ' inside the quoted literal.
                SQLClause = strField1 & " = '" & Replace(strEmailValue, "'", "''") & "'"
        End Select
    End Sub

    Public Function GetClause() As String Implements Act.Framework.IFilterCriteria.GetClause
        Return SQLClause
    End Function
End Class

Module Set_Licensing_Parameters
    ''' <summary>
    ''' Sets every Our_License_Manager field and Software_Heading. Software_Heading must be assigned
    ''' before varSoftwareHeading copies it.
    ''' </summary>
    Public Sub Set_Registration_And_Encryption_Variables(ByRef iCalled_From As Object)

        On Error GoTo ErrorHandler
        ' strLocation records how far the routine has got, so the error box can report the last
        ' step reached.
        Dim strLocation As String = "0001"

        ' === Set proper registry keys ===
        Our_License_Manager.varMy_Hidden_Root = "Software\Microsoft\Active Setup\Installed Components" 'This it 1 line of string with no spaces between the words
        '           Directory Root is where the hidden directory or folder gets encrypted to.

        strLocation = "0002"
        strLocation = "0003"
        strLocation = "0004"
        ' This value is replaced by the later FileVersion assignment at the end of the routine, so
        ' only that later value remains.
        Our_License_Manager.varProductVersionNumber = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMajorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileMinorPart & "." & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion 'False Register
        strLocation = "0005"

        Our_License_Manager.Create_In_Local_Machine = False 'False = Current User, True = Local Machine.

        ' ====== Our_License_Manager Directories and other definitions ======
        ' This is the root branch in the registry
        Our_License_Manager.varMy_Hidden_Register = "{MSFT09ASD20KLJ-DSAFLOEI9309-EIJ90948IJIODL}"
        '          Do not change
        Our_License_Manager.varMy_Extension_Register = "{390939623-34198JKLDS90-JKBOILKJDF0)"
        '       this is where the trial and registration data from the user stores on the emote PC

        ' This are for the encyption module.
        Our_License_Manager.varEncryptionKeyword = "YOUR_ENCRYPTION_KEYWORD"
        Our_License_Manager.varEncryptionWordString1 = "YOUR_ENCRYPTION_WORD_STRING_1"
        Our_License_Manager.varEncryptionWordString2 = "YOUR_ENCRYPTION_WORD_STRING_2"

        '     This is the branch of THIS software. Change the torvolio to the service you are deploying for
        Software_Heading = "torvolio Sync 2014"

        ' ====== Our_License_Manager Prime Number ======
        ' ====== Our_License_Manager Prime Number ======
        Our_License_Manager.varLicense_Prime_Number = 191
        '          This is your prime number seed number. Make up your mind what it will be before you
        '          release your software to the public. Once you release, you CANNOT change this number
        '          ever else ANY serial number you generated will be invalidated, and your customer will
        '          not be able to register.
        ' ====== Our_License_Manager Prime Number ======
        ' ====== Our_License_Manager Prime Number ======

        Our_License_Manager.varInit_Counter_Value = 200
        ' ====== Our_License_Manager INIT Value at Installation ======
        '           This is the number start up counter starts to countdown from. When Counter reaches Zero, 
        '           software shuts down.

        Our_License_Manager.varRegistrationPage = "http://www.registration-vendor.example/regform1.htm"

        '       this is the software heading. You want to use a name unique to your company and software. 

        Our_License_Manager.varSoftwareHeading = Software_Heading
        ' ====== Our_License_Manager Software Heading ======
        ' ====== Our_License_Manager Software Heading ======

        Our_License_Manager.varProductID = 3813
        Our_License_Manager.varProductVersionNumber = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
ResumeCode:
        Exit Sub
' Errors show a message box with the step code, clear the error, and leave the routine, so fields
' after the failing step stay unset.
ErrorHandler:
        MsgBox("Error " & strLocation & " on license procedure. Err: " & Err.Description, MsgBoxStyle.OkOnly, Nothing)
        Err.Clear()
        GoTo ResumeCode

    End Sub
    ''' <summary>
    ''' Returns the processor ID that WMI reports for Win32_Processor, or an empty string if any
    ''' step fails.
    ''' </summary>
    Public Function Get_Cpu_ID() As String
        On Error GoTo ErrorHandler
        Dim strProcessor_ID As String = ""
        Dim searcher As ManagementObjectSearcher
        Dim objItems As ManagementObjectCollection
        Dim objItem As ManagementObject = Nothing
        searcher = New System.Management.ManagementObjectSearcher("Select * From Win32_Processor")
        objItems = searcher.Get()

        ' Each processor overwrites the result, so on a machine with several processors the last
        ' one enumerated is returned.
        For Each objItem In objItems
            strProcessor_ID = objItem("ProcessorID")
        Next

        ' Cleanup runs inside the error handler's scope. If there are no processors, objItem is
        ' still Nothing, so the call jumps to the handler and the result becomes an empty string.
        searcher.Dispose()
        searcher = Nothing
        objItem.Dispose()
        objItem = Nothing
' Execution that reaches here normally returns at once, so the handler below runs only after an
' error.
ResumeCode:
        Return strProcessor_ID
ErrorHandler:
        strProcessor_ID = ""
        Resume ResumeCode
    End Function
End Module
