Imports Melritra2013D
Friend Class frmLicense
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The Modulus of this key object is set from PRIME_GEN at the start of each save attempt.
    ''' </summary>
    Dim oCDKey As New CDKey
    ''' <summary>
    ''' Holds a step tag that SaveData_Click updates before each stage of its work.
    ''' </summary>
    Dim m_sLast_Operation As String

    ''' <summary>
    ''' The sign of this value chooses the unlock mode. A negative value checks the code only
    ''' against the 3-month key and uses its absolute value as the month count. A non-negative value
    ''' tries the 1-year, 10-year and 3-month keys in turn, and is then added to, or replaces, the
    ''' stored registration count.
    ''' </summary>
    Public Number_Of_Users As Integer
    ''' <summary>
    ''' Each of these key strings builds one MyDESEncryptor in SaveData_Click, so they must be
    ''' assigned before the Save button is used.
    ''' </summary>
    Public strEncryptionString3Month As String
    Public strEncryptionString1Year As String
    Public strEncryptionString10Year As String
    Public iMonthsExtension As Integer
    Public bolLicenseExtension As Boolean
    Public strEncryptionRExp As String


    Private Const Date_License_To As String = "1/01/2100"

    ''' <summary>
    ''' Clearing the shared flag before closing tells the caller that no valid license was entered.
    ''' </summary>
    Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
        bolLicenseEnteredAndValid = False
        Me.Close()
    End Sub

    Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strNumber As String
        Dim strSerial_Number As String
        ' The raw serial from registration slot 500 is shown in 5-4-4-4 groups. For example,
        ' "ABCDEFGHIJKLMNOPQ" becomes "ABCDE-FGHI-JKLM-NOPQ", and an empty serial becomes "---".
        strSerial_Number = Get_Registration_Data(500)

        If Len(strSerial_Number) = 0 Then
        End If
        txtSerialNumber.Text = Mid(strSerial_Number, 1, 5) & "-" & Mid(strSerial_Number, 6, 4) & "-" & Mid(strSerial_Number, 10, 4) & "-" & Mid(strSerial_Number, 14, 4)
        strNumber = ""
        Me.Text = "License Entry: " & Software_Heading
    End Sub

    ''' <summary>
    ''' Decrypts the unlock code with one of the period keys and accepts it only when the plain text
    ''' matches the serial number shown on the form. On success it extends the expiration date and
    ''' the registration count, then stores the new values.
    ''' </summary>
    Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click
        On Error GoTo Error_handler
        Dim strKeycode_1 As String
        Dim strSerialNumber As String
        Dim strtemp As String
        Dim strUnlock As String
        Dim iRetVal As Integer
        Dim iNumberOfMonths As Integer
        Dim l_Expiration_Date As Date
        Dim oDESENCrypt As MyDESEncryptor
        Dim oDESENCrypt_Num_Months1 As MyDesEncryptor
        Dim oDESENCrypt_Num_Months2 As MyDESEncryptor
        Dim oDESENCrypt_Num_Months3 As MyDESEncryptor
        Dim lstat As String
        Dim l_Date_Key As Date
        Dim l_Registration_Code As Integer

        m_sLast_Operation = "LSav-0001"

        oCDKey.Modulus = PRIME_GEN

        '+ Clean up the fields so as to remove leading and trailing blanks and spaces
        strKeycode_1 = Clean_UP_License(txtLicense.Text)
        strUnlock = Clean_UP_License(txtUnlockCode.Text)
        ' The cleaned serial is the value that the decrypted unlock code must equal.
        strSerialNumber = Clean_UP_License(txtSerialNumber.Text)


        m_sLast_Operation = "LSav-0002"

        ' Or evaluates all three length tests, and an empty field stops the save before any
        ' decryption runs.
        If Len(strKeycode_1) = 0 Or Len(strUnlock) = 0 Or Len(strSerialNumber) = 0 Then
            MsgBox("You must enter all the fields.", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        m_sLast_Operation = "LSav-0003"

        m_sLast_Operation = "LSav-0004"

        oDESENCrypt_Num_Months1 = New MyDESEncryptor(strEncryptionString1Year)

        m_sLast_Operation = "LSav-0005"
        oDESENCrypt_Num_Months2 = New MyDESEncryptor(strEncryptionString3Month)

        m_sLast_Operation = "LSav-0006"
        oDESENCrypt_Num_Months3 = New MyDESEncryptor(strEncryptionString10Year)

        m_sLast_Operation = "LSav-0007"
        oDESENCrypt = New MyDESEncryptor(strEncryptionRExp)

        m_sLast_Operation = "LSav-0008"

        strtemp = ""
        ' From here to the end of the sub, errors continue at the next statement instead of
        ' jumping to Error_handler. Each decryption failure is detected through Err.Number and
        ' turned into an empty result.
        On Error Resume Next
        iNumberOfMonths = 0
        If Number_Of_Users < 0 Then
            ' The raw unlock text is decrypted here, not the cleaned strUnlock.
            strtemp = oDESENCrypt_Num_Months2.DecryptData(txtUnlockCode.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                strtemp = ""
            End If
            If Len(strtemp) > 0 Then
                iNumberOfMonths = Math.Abs(Number_Of_Users)
            End If
        Else
            m_sLast_Operation = "LSav-00010"

            On Error Resume Next
            ' Keys are tried in the order 1-year, 10-year, 3-month, and the first one that yields
            ' non-empty text sets the months to 12, 120 or 3. A code that decrypts under none of
            ' them leaves the months at 0 and strtemp empty.
            strtemp = oDESENCrypt_Num_Months1.DecryptData(txtUnlockCode.Text)
            If Err.Number <> 0 Then
                Err.Clear()
                strtemp = ""
            End If
            If Len(strtemp) > 0 Then
                iNumberOfMonths = 12
            Else
                On Error Resume Next
                strtemp = oDESENCrypt_Num_Months3.DecryptData(txtUnlockCode.Text)
                If Err.Number <> 0 Then
                    Err.Clear()
                    strtemp = ""
                End If
                If Len(strtemp) > 0 Then
                    iNumberOfMonths = 120
                Else
                    strtemp = oDESENCrypt_Num_Months2.DecryptData(txtUnlockCode.Text)
                    If Err.Number <> 0 Then
                        Err.Clear()
                        strtemp = ""
                    End If
                    If Len(strtemp) > 0 Then
                        iNumberOfMonths = 3
                    End If
                End If
            End If
        End If
        m_sLast_Operation = "LSav-00012"

        If Len(strtemp) = 0 Then
            strtemp = ""
        End If
        ' The decrypted text is cleaned the same way as the serial before the comparison, and
        ' iRetVal of 0 means they match.
        strUnlock = Clean_UP_License(strtemp)
        If strUnlock = strSerialNumber Then
            iRetVal = 0
        Else
            iRetVal = 1
        End If

        m_sLast_Operation = "LSav-00013"

        If iRetVal = 0 Then

            MsgBox("Unlock Code Accepted.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance")
            bolLicenseEnteredAndValid = True

            l_Registration_Code = CInt(Get_Registration_Data(15))

            m_sLast_Operation = "LSav-00014"

            ' The base date is the stored date in slot 510 when it parses and is not in the past;
            ' otherwise it is now. This means an extension never starts before today.
            lstat = Get_Registration_Data(510)
            If IsDate(lstat) = True Then
                l_Date_Key = DateValue(Get_Registration_Data(510))
                If l_Date_Key < Now() Then
                    l_Date_Key = Now()
                End If
            Else
                l_Date_Key = Now()
            End If

            m_sLast_Operation = "LSav-00015"

            Call Reset_Serial_Number()

            m_sLast_Operation = "LSav-00017"

            If Number_Of_Users < 0 Then
                ' For example, a stored date 40 days ahead plus 3 months yields that date plus 3
                ' months. A base date that is not at least one day ahead counts from now instead.
                If DateDiff(DateInterval.Day, Now(), l_Date_Key) > 0 Then
                    l_Expiration_Date = DateAdd(DateInterval.Month, iNumberOfMonths, l_Date_Key)
                Else
                    l_Expiration_Date = DateAdd(DateInterval.Month, iNumberOfMonths, Now())
                End If
                Call Set_Registration_Data(510, l_Expiration_Date)
            ElseIf l_Registration_Code = 495 Then
                m_sLast_Operation = "LSav-00018"
                If DateDiff(DateInterval.Day, Now(), l_Date_Key) > 0 Then
                    l_Expiration_Date = DateAdd(DateInterval.Month, iNumberOfMonths, l_Date_Key)
                Else
                    l_Expiration_Date = DateAdd(DateInterval.Month, iNumberOfMonths, Now())
                End If
                l_Registration_Code = Number_Of_Users
                Call Set_Registration_Data(510, l_Expiration_Date)
            Else
                l_Registration_Code = l_Registration_Code + Number_Of_Users
                Call Set_Registration_Data(510, l_Date_Key)

            End If

            m_sLast_Operation = "LSav-00019"

            ' The cleaned license key, the decrypted unlock text and the new count are written
            ' before the expiration key is deleted and the form closes.
            Call Set_Registration_Data(1, strKeycode_1)
            Call Set_Registration_Data(501, strUnlock)
            Call Set_Registration_Data(15, l_Registration_Code)
            Call Delete_Expiration_Key()
            Me.Close()

        Else

            m_sLast_Operation = "LSav-00020"

            ' A rejected code also closes the form, and bolLicenseEnteredAndValid keeps whatever
            ' value it had before.
            MsgBox("Invalid Keycode. Please try again.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance")
            Me.Close()
        End If
Exit_handler:
        Exit Sub
' Only errors raised before error handling switches to Resume Next reach this message. After it is
' shown, control leaves through Exit_handler.
Error_handler:
        MsgBox("Error processing license. Error: " & Err.Description, , "Save License Error")
        Resume Exit_handler
    End Sub

    ''' <summary>
    ''' Clicking a box selects its whole text so the next entry replaces it.
    ''' </summary>
    Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
        txtLicense.SelectionStart = 0
        txtLicense.SelectionLength = Len(txtLicense.Text)
    End Sub

    Private Sub txtSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerialNumber.Click
        txtSerialNumber.SelectionStart = 0
        txtSerialNumber.SelectionLength = Len(txtSerialNumber.Text)
    End Sub

    Private Sub txtUnlockCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUnlockCode.TextChanged
        txtLicense.SelectionStart = 0
        txtLicense.SelectionLength = Len(txtLicense.Text)
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
