Option Strict Off
Option Explicit On

Imports Sync_Twenty_Ten.Common_GLobals
Imports Sync_Twenty_Ten.File_Open_Save
Imports Act.Shared.Parsing

Partial Friend Class frmLicense_Activation2
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Its Modulus is set to PRIME_GEN each time SaveData_Click runs.
	''' </summary>
	Dim oCDKey As New CDKey
	''' <summary>
	''' Seat count this activation grants, read in SaveData_Click. A positive value is added to the
	''' stored count, and zero or less leaves the stored count as it is, unless the stored count is
	''' the 495 marker.
	''' </summary>
	Public Number_Of_Users As Integer
    ''' <summary>
    ''' Key for the unlock-code decryptor tried first in SaveData_Click. A code that decrypts with
    ''' it extends the expiry by 365 days.
    ''' </summary>
    Public strEncryptionString1Year As String
    ''' <summary>
    ''' Key for the decryptor tried second, only when the first gives no text. A code that decrypts
    ''' with it extends the expiry by 90 days.
    ''' </summary>
    Public strEncryptionRExp As String
	
	Const Date_License_To As String = "1/01/2100"
	
	
	Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
		' Clearing the shared flag tells the rest of the program that no valid license was
		' entered.
		bolLicenseEnteredAndValid = False
		Me.Close()
	End Sub
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim registered As String
		Dim strTemp As String
        registered = Melritra_Registration.Get_Registration_Data(500)
		If Len(registered) = 0 Then
		End If
		' Registration slot 500 is shown as 5-4-4-4 groups. An empty value shows as "---", because
		' Mid returns empty strings past the end.
		txtSerialNumber.Text = Mid(registered, 1, 5) & "-" & Mid(registered, 6, 4) & "-" & Mid(registered, 10, 4) & "-" & Mid(registered, 14, 4)
		
		strTemp = ""
		Me.Text = "License Entry: " & Software_Heading
	End Sub
	
	Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click
        On Error GoTo ErrorHandler
		
		Dim strLicense As String
		Dim strUnlockCode As String
		Dim strSerialNumber As String
        Const intPhase_Control As String = "LSav-0001"
		Dim stringerr As String
		
        stringerr = intPhase_Control

        oCDKey.Modulus = PRIME_GEN

		
		strLicense = clean_up_license(txtLicense.Text)
		strUnlockCode = clean_up_license(txtUnlockCode.Text)
        strSerialNumber = clean_up_license(txtSerialNumber.Text)

        Dim strNewUnlockCode As String

        stringerr = "LSav-0002"

        ' All three cleaned fields must be non-empty. This also means an empty decryption result
        ' can never match the serial number below.
        If Len(strLicense) = 0 Or Len(strUnlockCode) = 0 Or Len(strSerialNumber) = 0 Then
            MsgBox("You must enter all the fields.")
            Exit Sub
        End If
        stringerr = "LSav-0003"
        Dim iTypeOfUnlock As Integer 'Flag code to track what type of unlock is being processed
        stringerr = "LSav-0004"
        Dim crypto_one_year As New MyDesEncryptor(strEncryptionString1Year)
        Dim crypto_RExp As New MyDesEncryptor(strEncryptionRExp)

        stringerr = "LSav-0008"

        strNewUnlockCode = "" 'Initialize the not set variable
        stringerr = "LSav-0009"
        ' From here on, run-time errors skip to the next statement instead of jumping to
        ' ErrorHandler.
        On Error Resume Next
        stringerr = "LSav-00010"
        ' The raw text box value is decrypted, not the cleaned strUnlockCode. The next lines turn
        ' a failure into an empty result.
        strNewUnlockCode = crypto_one_year.DecryptData(txtUnlockCode.Text)
        If Err.Number <> 0 Then
            Err.Clear()
            strNewUnlockCode = ""
        End If
        stringerr = "LSav-00011"
        If strNewUnlockCode <> "" Then
            iTypeOfUnlock = 0
        Else
            strNewUnlockCode = crypto_RExp.DecryptData(txtUnlockCode.Text)
            If strNewUnlockCode <> "" Then
                iTypeOfUnlock = 1
            End If
        End If
        stringerr = "LSav-00012"
        If Len(strNewUnlockCode) = 0 Then
            strNewUnlockCode = ""
        End If

        Dim strDecryptedUnlockCode As String
        strDecryptedUnlockCode = clean_up_license(strNewUnlockCode)
        ' The unlock code is accepted only when its decrypted, cleaned text equals the cleaned
        ' serial number, so each code works only for the serial it was issued against.
        If strDecryptedUnlockCode = strSerialNumber Then
            MsgBox("Unlock Code Accepted.", , "Unlock Code Acceptance")
            bolLicenseEnteredAndValid = True
            Dim Existing_Number_Of_Users As Integer
            Existing_Number_Of_Users = Melritra_Registration.Get_Registration_Data(15)
            stringerr = "LSav-00014"
            Dim newExpirationDate As Date
            ' The extension base is the date stored in slot 510, raised to Now if that date has
            ' passed. If the slot holds no date, Now is used.
            If IsDate(Melritra_Registration.Get_Registration_Data(510)) Then
                newExpirationDate = DateValue(Melritra_Registration.Get_Registration_Data(510))
                If newExpirationDate < Now Then
                    newExpirationDate = Now
                End If
            Else
                newExpirationDate = Now
            End If
            stringerr = "LSav-00015"
            Dim newAdditionalUsers As Boolean = False 'No new additional users detected
            ' The stored count 495 marks that no user count exists yet, so this activation's count
            ' replaces it. Otherwise a positive count is added, for example 5 stored plus 3 gives
            ' 8 and marks the activation as adding seats.
            If Existing_Number_Of_Users = 495 Then 'If there is no existing number of users
                Existing_Number_Of_Users = Me.Number_Of_Users
                newAdditionalUsers = False
            Else
                If Number_Of_Users > 0 Then
                    Existing_Number_Of_Users = Existing_Number_Of_Users + Number_Of_Users
                    newAdditionalUsers = True
                End If
            End If
            stringerr = "LSav-00016"
            'Now we kill off the old serial number
            Melritra_Registration.Reset_Serial_Number()
            stringerr = "LSav-00017"
            

            ' The expiry is extended whenever no seats were added. A seat-only activation keeps
            ' the current expiry.
            If Not newAdditionalUsers Or Number_Of_Users < 0 Then
                'Reset the date
                stringerr = "LSav-00018"
                Dim bolnewExpirationDate As Date
                ' When the base date is still ahead, the extension is added to it, so unused time
                ' carries over. For example, 30 days left with a 365-day code gives 395 days from
                ' now.
                If DateDiff(DateInterval.Day, Now, newExpirationDate) > 0 Then
                    Select Case iTypeOfUnlock
                        Case 0
                            bolnewExpirationDate = DateAdd(DateInterval.Day, 365, newExpirationDate) 'Add 365 to the end date by default

                        Case 1
                            bolnewExpirationDate = DateAdd(DateInterval.Day, 90, newExpirationDate)
                        
                        Case 2 'Add 10 years
                            bolnewExpirationDate = DateAdd(DateInterval.Year, 10, newExpirationDate)

                    End Select

                Else
                    Select Case iTypeOfUnlock
                        Case 0
                            bolnewExpirationDate = DateAdd(DateInterval.Day, 365, Now)
                        Case 1
                            bolnewExpirationDate = DateAdd(DateInterval.Day, 90, Now)
                        
                        Case 2 'Add 10 years
                            bolnewExpirationDate = DateAdd(DateInterval.Year, 10, Now)
                    End Select
                End If
                Melritra_Registration.Set_Registration_Data(510, bolnewExpirationDate)
            Else
                'We also have to update the date
                If newAdditionalUsers = True Then
                    ' Seat additions rewrite slot 510 with the base date, so an expiry already in
                    ' the past becomes Now.
                    Melritra_Registration.Set_Registration_Data(510, newExpirationDate)
                End If
            End If
            stringerr = "LSav-00019"


            'Then we reset the license, unlock code and number of users


            Melritra_Registration.Set_Registration_Data(1, strLicense)
            Melritra_Registration.Set_Registration_Data(501, strUnlockCode)
            ' The license and unlock code are stored as typed, while the seat total is the figure
            ' computed above.
            Melritra_Registration.Set_Registration_Data(15, Existing_Number_Of_Users)

            ' The expiration key is removed only after every registration value has been written.
            Melritra_Registration.Delete_Expiration_Key()

            Me.Close()

        Else
            stringerr = "LSav-00020"
            MsgBox("Invalid Keycode. Please try again.", , "Unlock Code Acceptance")
            ' The form also closes on an invalid code, and bolLicenseEnteredAndValid is not
            ' changed on this path.
            Me.Close()
        End If
ExitHandler:
        Exit Sub
ErrorHandler:
        ' This is reached only for errors raised before On Error Resume Next takes effect.
        MsgBox("Error processing license. Error: " & Err.Description, , "Save License Error")
        Resume ExitHandler
	End Sub
	Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
		'If the user clicks in this text box, then select the entire thing
		'allowing them to make an easier deletion
		txtLicense.SelectionStart = 0
		txtLicense.SelectionLength = Len(txtLicense.Text)
	End Sub
	
	Private Sub txtSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerialNumber.Click
		'If the user clicks in this text box, then select the entire thing
		'allowing them to make an easier deletion
		txtSerialNumber.SelectionStart = 0
		txtSerialNumber.SelectionLength = Len(txtSerialNumber.Text)
	End Sub
	
	''' <summary>
	''' Editing the unlock code reselects the whole license text, so typing into the license box
	''' next replaces it.
	''' </summary>
	Private Sub txtUnlockCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUnlockCode.TextChanged
        'Forces the reset of the selection of the license field
        txtLicense.SelectionStart = 0
		txtLicense.SelectionLength = Len(txtLicense.Text)
	End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label1.Click

    End Sub
End Class
