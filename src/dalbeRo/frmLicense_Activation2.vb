Imports Melritra2013D

''' <summary>
''' Shows a serial built from stored registration data, takes a license key and an unlock code, and
''' activates the license when the unlock code decrypts back to that serial. The caller fills the
''' two key strings and the user count in the public fields before Save is clicked. Save tries the
''' one-year key first, then the second key, to decide the license kind. On success it sets a new
''' expiry or keeps the stored date, updates the user count, writes key, unlock code and count back,
''' deletes the expiration key and closes. The outcome reaches callers through
''' bolLicenseEnteredAndValid.
''' </summary>
Friend Class frmLicense_Activation2
	Inherits System.Windows.Forms.Form
	
    Private oCDKey As New CDKey

    ''' <summary>
    ''' Added to the stored user count, or replaces it when that count is 495; zero or less leaves a
    ''' non-495 count unchanged and makes Save recompute the expiry.
    ''' </summary>
    Public Number_Of_Users As Integer
    ''' <summary>
    ''' Key for the decryptor tried first, whose success gives a 365-day expiry; it is not assigned
    ''' in this form, so it must be set before Save is clicked.
    ''' </summary>
    Public strEncryptionString1Year As String
    ''' <summary>
    ''' Key for the fallback decryptor, whose success gives a 90-day expiry.
    ''' </summary>
    Public strEncryptionRExp As String


	Const Date_License_To As String = "1/01/2100"
	
	
    Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
        ' Tells the caller no valid license was entered.
        bolLicenseEnteredAndValid = False

        Me.Close()
    End Sub
	
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strSerialNumber As String
		
		Dim strReg_Data As String
		
        strReg_Data = Get_Registration_Data(500)
		
        ' Groups the first 17 characters as 5-4-4-4, so ABCDEFGHIJKLMNOPQ shows as
        ' ABCDE-FGHI-JKLM-NOPQ; Save compares this text only after clean_up_license.
        txtSerialNumber.Text = Mid(strReg_Data, 1, 5) & "-" & Mid(strReg_Data, 6, 4) & "-" & Mid(strReg_Data, 10, 4) & "-" & Mid(strReg_Data, 14, 4)
		
		strSerialNumber = ""


        Me.Text = "License Entry: " & Software_Heading
	End Sub
	
	Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click
		On Error GoTo Save_License_Error

		
        Dim oEncrypted_One_Year As MyDesEncryptor
        Dim oEncrypted_R_Exp As MyDesEncryptor
		
        Dim strLicenseEntered As String
        Dim strUnlockCodeEntered As String
        Dim strSerialNumberEntered As String

        Dim step_number As String = "LSav-0001"

        Const lngYear_AllowValue As Integer = 10
        Const lngDay_AllowValue As Integer = 365

		
		Dim sDecrypted_Unlock As String

        oCDKey.Modulus = PRIME_GEN
		
		Dim iLT As Integer

        Dim License_Exp_Date As Date
		
        Dim MaxLicense As Integer
		

        strLicenseEntered = clean_up_license((txtLicense.Text))
        strUnlockCodeEntered = clean_up_license((txtUnlockCode.Text))
        strSerialNumberEntered = clean_up_license((txtSerialNumber.Text))

        step_number = "LSav-0002"

        ' A blank field stops here, leaving bolLicenseEnteredAndValid and storage untouched.
        If Len(strLicenseEntered) = 0 Or Len(strUnlockCodeEntered) = 0 Or Len(strSerialNumberEntered) = 0 Then
            MsgBox(("You must enter all the fields."))

            Exit Sub
        End If
		
		
        step_number = "LSav-0003"

        step_number = "LSav-0004"
		
		
        oEncrypted_One_Year = New MyDesEncryptor(strEncryptionString1Year)
        oEncrypted_R_Exp = New MyDesEncryptor(strEncryptionRExp)
		
        step_number = "LSav-0008"
		
        sDecrypted_Unlock = ""
		
        step_number = "LSav-0009"
		
        ' From here on a failing statement is skipped instead of jumping to Save_License_Error, so
        ' the decryptions below report failure only through Err or an empty result.
        On Error Resume Next
        step_number = "LSav-00010"
		
        ' The raw unlock text is decrypted, not the cleaned copy saved later; a decryption error
        ' counts as no match.
        sDecrypted_Unlock = oEncrypted_One_Year.DecryptData(txtUnlockCode.Text)
		If Err.Number Then
			Err.Clear()
			sDecrypted_Unlock = ""
		End If
		
        step_number = "LSav-00011"
		
		
        ' iLT records which key worked, 0 for the first and 1 for the second; if neither yields
        ' text it stays 0 and the serial check rejects the code.
        If sDecrypted_Unlock <> "" Then
			 iLT = 0 
		Else
			sDecrypted_Unlock = oEncrypted_R_Exp.DecryptData(txtUnlockCode.Text)

			 If sDecrypted_Unlock <> "" Then iLT = 1
		End If
		
        step_number = "LSav-00012"
		

        If Len(sDecrypted_Unlock) = 0 Then sDecrypted_Unlock = ""

        ' Both sides go through clean_up_license, so formatting differences alone do not cause a
        ' rejection.
        If (clean_up_license(sDecrypted_Unlock) = strSerialNumberEntered) Then
            MsgBox("Unlock Code Accepted.", , "Unlock Code Acceptance")

            bolLicenseEnteredAndValid = True

            MaxLicense = CInt(Get_Registration_Data(15))

            step_number = "LSav-00014"
            ' A stored date later than now is kept as the start; a past or unreadable date starts
            ' from now.
            Dim strDateTaken As String = Get_Registration_Data(510)
            Dim licenseStartDate As Date

            If IsDate(strDateTaken) = True Then
                licenseStartDate = DateValue(Get_Registration_Data(510))
                If licenseStartDate < Now() Then
                    licenseStartDate = Now()
                End If
            Else
                licenseStartDate = Now()
            End If

            step_number = "LSav-00015"
            Dim Add_Users_Flag As Boolean = False
            ' When the stored count is 495 it is replaced by Number_Of_Users; otherwise a positive
            ' Number_Of_Users is added and marks this run as adding users.
            If (MaxLicense = 495) Then
                MaxLicense = Number_Of_Users
                Add_Users_Flag = False
            Else
                If (Number_Of_Users > 0) Then
                    MaxLicense = MaxLicense + Number_Of_Users
                    Add_Users_Flag = True
                End If
            End If

            step_number = "LSav-00016"
            Reset_Serial_Number()

            step_number = "LSav-00017"
            ' Adding users writes back only licenseStartDate, the stored date or now if that had
            ' passed; any other run computes a fresh expiry.
            If (Add_Users_Flag = False) Or (Number_Of_Users < 0) Then

                step_number = "LSav-00018"
                ' Example: a stored date ten days ahead with the first key gives 375 days from
                ' today; a stored date already passed gives 365 days from today.
                If DateDiff(DateInterval.Day, Now(), licenseStartDate) > 0 Then
                    Select Case iLT
                        Case 0   ''Users license
                            License_Exp_Date = (DateAdd(DateInterval.Day, lngDay_AllowValue, licenseStartDate))

                        Case 1  ''Demo Version
                            License_Exp_Date = (DateAdd(DateInterval.Day, 90, licenseStartDate))

                        Case 2  ''License
                            License_Exp_Date = (DateAdd(DateInterval.Year, lngYear_AllowValue, licenseStartDate))

                    End Select
                Else
                    Select Case iLT
                        Case 0   ''Users license
                            License_Exp_Date = (DateAdd(DateInterval.Day, lngDay_AllowValue, Now()))

                        Case 1  ''Demo Version
                            License_Exp_Date = (DateAdd(DateInterval.Day, 90, Now()))
                        Case 2
                            License_Exp_Date = (DateAdd(DateInterval.Year, lngYear_AllowValue, Now()))
                    End Select
                End If

                Set_Registration_Data(510, License_Exp_Date)
            Else
                If (Add_Users_Flag = True) Then
                    Set_Registration_Data(510, licenseStartDate)
                End If
            End If

            step_number = "LSav-00019"

            Set_Registration_Data(1, strLicenseEntered)
            Set_Registration_Data(501, strUnlockCodeEntered)
            Set_Registration_Data(15, MaxLicense)

            ' Runs only after the key, unlock code and count have been saved.
            Delete_Expiration_Key()

            Me.Close()

        Else

            step_number = "LSav-00020"
            ' Rejection leaves bolLicenseEnteredAndValid and storage as they were and still closes
            ' the form.
            MsgBox("Invalid Keycode. Please try again.", , "Unlock Code Acceptance")
            Me.Close()

        End If
		
Save_License_Exit:
        Exit Sub
Save_License_Error: 
        ' Reached only by errors raised before the On Error Resume Next above.
        MsgBox("Error processing license. Error: " & Err.Description, , "Save License Error")
		
		Resume Save_License_Exit
		
	End Sub
	
	Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
		' Selects the whole entry, so typing or pasting after a click replaces it.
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
