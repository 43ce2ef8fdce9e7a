Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO


''' <summary>
''' Modal license-entry form that validates an unlock code and records the resulting license in the
''' registration store. On load it shows the stored serial number in dashed groups. On save it
''' decrypts the unlock code with up to three DES keys, whose key strings the caller must set in the
''' public fields before the user clicks Save. A code is accepted only when its decrypted text
''' equals the cleaned serial number. On acceptance it sets the shared bolLicenseEnteredAndValid
''' flag, writes the expiry date, license text, unlock code and license type to registration slots,
''' and closes.
''' </summary>
Friend Class frmLicense
	Inherits System.Windows.Forms.Form
	Dim oCDKey As New CDKey
	''' <summary>
	''' The sign selects the decryption path: a negative value means an extension bought in months,
	''' using only the 3-month key with Abs(value) as the month count. A zero or positive value
	''' tries each period key in turn.
	''' </summary>
	Public Number_Of_Users As Integer
	''' <summary>
	''' Key strings passed to MyDesEncryptor in SaveData_Click; they must be set before Save is
	''' clicked.
	''' </summary>
	Public strEncryptionString3Month As String
	Public strEncryptionString1Year As String
	Public strEncryptionString10Year As String
	Public iMonthsExtension As Integer
	Public bolLicenseExtension As Boolean
	Public strEncryptionRExp As String
	Const Date_License_To As String = "1/01/2100"
		
	Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
		        
		' Cancelling always leaves the shared flag False, so callers can tell that no license was
		' entered.
		Common_GLobals.bolLicenseEnteredAndValid = False
		Me.Close()
		
	End Sub
	
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strSerial, strAcknowledgeCode As String

        strSerial = Get_Registration_Data(500)
        If Len(strSerial) = 0 Then
        End If

        ' Splits the stored serial into 5-4-4-4 character groups joined by dashes, e.g. 17
        ' characters ABCDE1234FGHI5678 become ABCDE-1234-FGHI-5678.
        txtSerialNumber.Text = VB.Left(strSerial, 5) & "-" & Mid(strSerial, 6, 4) & "-" & Mid(strSerial, 10, 4) & "-" & Mid(strSerial, 14, 4)

        strAcknowledgeCode = ""

        Me.Text = "License Entry: " & Software_Heading
    End Sub
	
	Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click
		' strError is updated as a step label at each stage; any error before the switch to Resume
		' Next jumps to L1.
		On Error GoTo L1
		Dim strNewLicense, strNewUnlockCode, strNewSerialNumber, strError As String
        Dim Parse_Number_Of_Users As Integer
        Dim EncryptionString3Month As MyDesEncryptor
        Dim EncryptionString1Year As MyDesEncryptor
        Dim EncryptionString10Year As MyDesEncryptor
        Dim EncryptionRExp As MyDesEncryptor
        Dim CurrentLicense As String
        Dim HoldNumber_Of_Users As Integer
        Dim intLicenseTypeFromKey As Integer
        Dim LastLicensedDate As Date
        Dim Strip_Out_Chksum As String

        strError = "LSav-0001"

        oCDKey.Modulus = PRIME_GEN

        strNewLicense = clean_up_license(txtLicense.Text)
        strNewUnlockCode = clean_up_license(txtUnlockCode.Text)
        strNewSerialNumber = clean_up_license(txtSerialNumber.Text)

        strError = "LSav-0002"

        ' The checks use the cleaned text, so a field holding only characters that
        ' clean_up_license removes counts as empty.
        If Len(strNewLicense) = 0 Or Len(strNewUnlockCode) = 0 Or Len(strNewSerialNumber) = 0 Then
            MsgBox("You must enter all the fields.")
            Exit Sub
        End If

        strError = "LSav-0003"

        strError = "LSav-0004"
        EncryptionString1Year = New MyDesEncryptor(Me.strEncryptionString1Year)

        strError = "LSav-0005"
        EncryptionString3Month = New MyDesEncryptor(Me.strEncryptionString3Month)

        strError = "LSav-0006"
        EncryptionString10Year = New MyDesEncryptor(Me.strEncryptionString10Year)

        strError = "LSav-0007"
        EncryptionRExp = New MyDesEncryptor(Me.strEncryptionRExp)

        strError = "LSav-0008"
        CurrentLicense = ""
        ' From here on, errors no longer jump to L1. Each DecryptData failure is detected through
        ' Err.Number and turned into an empty result, meaning that this key does not match.
        On Error Resume Next
        HoldNumber_Of_Users = 0
        If Number_Of_Users < 0 Then
            CurrentLicense = EncryptionString3Month.DecryptData(txtUnlockCode.Text)
            If VB.Err.Number <> 0 Then
                VB.Err.Clear()
                CurrentLicense = ""
            End If
            If Len(CurrentLicense) > 0 Then
                HoldNumber_Of_Users = Math.Abs(Number_Of_Users)
            End If
        Else
            strError = "LSav-00010"
            On Error Resume Next
            CurrentLicense = EncryptionString1Year.DecryptData(txtUnlockCode.Text)
            If VB.Err.Number <> 0 Then
                VB.Err.Clear()
                CurrentLicense = ""
            End If
            If Len(CurrentLicense) > 0 Then
                HoldNumber_Of_Users = 12
            Else
                On Error Resume Next
                CurrentLicense = EncryptionString10Year.DecryptData(txtUnlockCode.Text)
                If VB.Err.Number <> 0 Then
                    VB.Err.Clear()
                    CurrentLicense = ""
                End If
                If Len(CurrentLicense) > 0 Then
                    HoldNumber_Of_Users = 120
                Else
                    CurrentLicense = EncryptionString3Month.DecryptData(txtUnlockCode.Text)
                    If VB.Err.Number <> 0 Then
                        VB.Err.Clear()
                        CurrentLicense = ""
                    End If
                    If Len(CurrentLicense) > 0 Then
                        HoldNumber_Of_Users = 3
                    End If
                End If
            End If
        End If
        strError = "LSav-00012"

        If Len(CurrentLicense) = 0 Then
            CurrentLicense = ""
        End If


        ' Both sides pass through clean_up_license, so formatting in the decrypted text and in the
        ' typed serial is normalised the same way before comparison.
        Strip_Out_Chksum = clean_up_license(CurrentLicense)

        If Strip_Out_Chksum = strNewSerialNumber Then
            Parse_Number_Of_Users = 0
        Else
            Parse_Number_Of_Users = 1
        End If

        strError = "LSav-00013"
        If Parse_Number_Of_Users = 0 Then
            MsgBox("Unlock Code Accepted.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance")
            bolLicenseEnteredAndValid = True
            intLicenseTypeFromKey = Get_Registration_Data(15)

            strError = "LSav-00014"

            ' Slot 510 holds the expiry date. A missing, invalid or past date is clamped to Now,
            ' so extensions never start in the past.
            If IsDate(Get_Registration_Data(510)) Then
                LastLicensedDate = DateValue(Get_Registration_Data(510))
                If LastLicensedDate < Now Then LastLicensedDate = Now
            Else
                LastLicensedDate = Now
            End If

            strError = "LSav-00015"


            Reset_Serial_Number()

            strError = "LSav-00017"
            Dim New_Date As Date

            ' Example: with an expiry 10 days ahead and a month count of 12, the new expiry is
            ' that date plus 12 months. If the expiry is today or earlier, the new expiry is 12
            ' months from Now.
            If Number_Of_Users < 0 Then
                If DateDiff(DateInterval.Day, Now, LastLicensedDate) > 0 Then
                    New_Date = DateAdd(DateInterval.Month, HoldNumber_Of_Users, LastLicensedDate)
                Else
                    New_Date = DateAdd(DateInterval.Month, HoldNumber_Of_Users, Now)
                End If
                Set_Registration_Data(510, New_Date)
            ElseIf intLicenseTypeFromKey = 495 Then
                strError = "LSav-00018"

                If DateDiff(DateInterval.Day, Now, LastLicensedDate) > 0 Then
                    New_Date = DateAdd(DateInterval.Month, HoldNumber_Of_Users, LastLicensedDate)
                Else
                    New_Date = DateAdd(DateInterval.Month, HoldNumber_Of_Users, Now)
                End If

                intLicenseTypeFromKey = Number_Of_Users

                Set_Registration_Data(510, New_Date)
            Else
                ' For any other stored type, Number_Of_Users is added to the stored value and the
                ' expiry is rewritten unchanged.
                intLicenseTypeFromKey = intLicenseTypeFromKey + Number_Of_Users

                Set_Registration_Data(510, LastLicensedDate)
            End If

            strError = "LSav-00019"
            ' The cleaned license and unlock code are stored, not the raw text the user typed.
            Set_Registration_Data(1, strNewLicense)
            Set_Registration_Data(501, strNewUnlockCode)
            Set_Registration_Data(15, intLicenseTypeFromKey)

            Delete_Expiration_Key()

            Me.Close()
        Else
            strError = "LSav-00020"
            MsgBox("Invalid Keycode. Please try again.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance")
            Me.Close()

        End If

L0:
        Exit Sub
' Shows the runtime error, then Resume L0 clears it and exits the method.
L1:
        MsgBox("Error processing license. Error: " & VB.Err.Description, MsgBoxStyle.OkOnly, "Save License Error")
        Resume L0

    End Sub

    Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
        ' Clicking the field selects all of its text so it can be overwritten or copied in one
        ' step.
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

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub
End Class
