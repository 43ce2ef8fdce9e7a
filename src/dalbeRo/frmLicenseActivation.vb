' Drives the license activation dialog. The text typed into the license box is either one of three
' keywords, which branch to resubmitting a manual registration, the manual entry form or a
' one-time evaluation extension, or a license number that is checked and sent to the license
' server with the user's name, company and email. Manual_License_Activation fills the fields and
' shows the form modally. Enter_Unlock_Code checks an unlock code through the shared CDKey object
' and, on success, stores the license and unlock code in the registration data.
Option Strict Off
Option Explicit On

Imports Melritra.DatabaseRoutines
Imports Melritra.Encryption.Routines
Imports Melritra.Files.Routines
Imports Melritra.FileSystemRoutines.Registration
Imports Melritra.FileSystemRoutines.Win32API
Imports Melritra.FormRoutines
Imports Melritra.Modules.GlobalModule
Imports Melritra.Modules.Routines
Imports Melritra.Parsing.Routines
Friend Class frmLicenseActivation
	Inherits System.Windows.Forms.Form
	
	Dim bolReceivedString As Boolean
	
	''' <summary>
	''' Shared CDKey instance used only by Enter_Unlock_Code, which sets its Modulus before every
	''' Status call.
	''' </summary>
	Dim oCDKey As New CDKey
	''' <summary>
	''' Fixed expiry passed to CDKey.Status; it reads as 1 January 2100 whether CDate parses
	''' month-first or day-first.
	''' </summary>
	Const Date_License_To As String = "1/01/2100"
	
	''' <summary>
	''' Serial sent with the activation request and used to wait for the server reply; set by
	''' Manual_License_Activation.
	''' </summary>
	Public strSerialNumberOfProduct As String
	Public strLicenseNumberOfProduct As String
	Public strProductID As String
	
	Dim iErrorRegistering As Integer
	
	Dim bolLicenseReset As Boolean
	
	Dim iWhichProcedureToTime As Integer
	''' <summary>
	''' Only Timer1_Tick sets this to True. Load disables Timer1, so the flag stays False until the
	''' timer is enabled again.
	''' </summary>
	Dim bolTimerExpired As Boolean
	
	
	
	Private Sub CancelRegistration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelRegistration.Click
		
		txtStatusBar.Text = "Closing ..."
		
		Close()
		
	End Sub
	
	
	
	Private Sub frmLicenseActivation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Highlight the license to make writing over or pasting over it easier
		' Select the text
		txtLicenseNumber.SelectionStart = 0
		' On an empty box the length is 0, so nothing is selected.
		txtLicenseNumber.SelectionLength = Len(txtLicenseNumber.Text)
		
		Timer1.Enabled = False
		
		' In silent mode the form is hidden rather than pinned on top of other windows.
		If bolSilentMode Then
			
			Me.Hide()
			
		Else
			
			Call StayOnTop(Me)
			
		End If
		
	End Sub
	
	
	
	Private Sub frmLicenseActivation_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.LostFocus
		
	End Sub
	
	
	
	''' <summary>
	''' Keywords are compared with spaces removed and in upper case, so "manual entry" and
	''' "ManualEntry" both match MANUALENTRY.
	''' </summary>
	Public Sub RegisterKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RegisterKey.Click
		
		Dim iUnlockValid As Integer
		
		Dim strLicenseNumber As String
		Dim frm As frmLicense
		
		' MANUALENTRY keyword will force the manual entry screen to come up
		' EXTENDEVALUATION will extend the evaluation
		If UCase(Replace(txtLicenseNumber.Text, " ", "")) = "RESUBMIT" Then
			
			Resubmit_Manual_Registration()
			Close()
			
		ElseIf UCase(Replace(txtLicenseNumber.Text, " ", "")) = "MANUALENTRY" Then
			frm = New frmLicense
			frm.ShowDialog()
			Close()
		ElseIf UCase(Replace(txtLicenseNumber.Text, " ", "")) = "EXTENDEVALUATION" Then
			' This feature is only allowed once per product
			If Val(Get_Registration_Data(551)) = 1 Then
				MsgBox("This product has been extended already. No more extensions available.", MsgBoxStyle.OkOnly, "Evaluation Extension")
			Else
				Extend_Evaluation_Key()
				MsgBox("The Evaluation of " & Software_Heading & " has been extended. You must restart for the extension to be active.", MsgBoxStyle.OkOnly, "Evaluation Extension")
				Close()
			End If
			
		Else
			
			' The cleaned copy is used only for the numeric check; the raw text box value is what
			' gets sent to the server.
			strLicenseNumber = clean_up_license(txtLicenseNumber.Text)
			If Not IsNumeric(strLicenseNumber) Then
				MsgBox("The license should only have numbers and dashes. No characters." & vbCrLf & "Please enter again or retrieve the license number from your confirmation email.", MsgBoxStyle.OkOnly, "License Entry")
				Exit Sub
			ElseIf Len(txtUserName.Text) = 0 Or Len(txtUserCompany.Text) = 0 Or Len(txtUserEmailAddress.Text) = 0 Then
				MsgBox("Name, Company and Email Address cannot be empty.", MsgBoxStyle.OkOnly, "License Entry")
				Exit Sub
			End If
			
			txtStatusBar.Text = "Connecting to Activate..."
			bolAbortConnection = False
			
			' The request is sent only when the connection call returns 1; the wait below runs
			' either way.
			If Connect_To_License_Server() = 1 Then
				
				Send_License_Request(txtLicenseNumber.Text, strSerialNumberOfProduct, txtUserName.Text, txtUserCompany.Text, txtUserEmailAddress.Text)
			End If
			
			' On failure the routine exits without Close, so the form stays open with the entered
			' data for another attempt.
			If Not Wait_For_Server_Response(strSerialNumberOfProduct, txtLicenseNumber.Text) Then
				txtStatusBar.Text = ""
				MsgBox("Failed on the receipt of activation from server. Activate product via the Registration->Email Activation Option.", MsgBoxStyle.YesNo, "License Activation")
				Exit Sub
			End If
			
			txtStatusBar.Text = ""
			MsgBox("Restart your application with full features enabled.", MsgBoxStyle.OkOnly, "License Activation")
			Close()
			
		End If
		
	End Sub
	
	''' <summary>
	''' The ByRef parameters are only read. ShowDialog blocks the caller until the form closes, so
	''' any activation triggered from the form finishes before this returns.
	''' </summary>
	Public Sub Manual_License_Activation(ByRef strLicenseNumber As String, ByRef strSerialNumber As String, ByRef strUsername As String, ByRef strCompany As String, ByRef strEmailAddress As String)
		
		txtLicenseNumber.Text = strLicenseNumber
		txtUserName.Text = strUsername
		txtUserCompany.Text = strCompany
		txtUserEmailAddress.Text = strEmailAddress
		
		strSerialNumberOfProduct = strSerialNumber
		
		Call StayOnTop(Me)
		
		ShowDialog()
		
		
	End Sub
	
	
	
	Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
		
		bolTimerExpired = True
		
	End Sub
	
	
	
	Private Sub txtLicenseNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicenseNumber.Click
		
		' Select the text
		txtLicenseNumber.SelectionStart = 0
		txtLicenseNumber.SelectionLength = Len(txtLicenseNumber.Text)
		
	End Sub
	
	
	
	Private Sub txtLicenseNumber_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicenseNumber.DoubleClick
		
		' Select the text
		txtLicenseNumber.SelectionStart = 0
		txtLicenseNumber.SelectionLength = Len(txtLicenseNumber.Text)
		
	End Sub
	
	Private Sub Resubmit_Manual_Registration()
		Dim LicenseNumber As String
		Dim SerialNumber As String
		Dim oHelpSite As frmHelpBrowser
		
		LicenseNumber = InputBox("Please enter your License Number", "")
		' A cancelled or empty InputBox returns an empty string, so nothing is stored and the form
		' stays open.
		If Len(LicenseNumber) > 0 Then
			SerialNumber = Get_Registration_Data(500)
			' Splits the stored serial into 5-4-4-4 groups, e.g. "torvolio45678901234567" becomes
			' "torvolio45-6789-0123-4567". Characters past the 17th are dropped, and a shorter serial
			' gives short or empty groups.
			SerialNumber = Mid(SerialNumber, 1, 5) & "-" & Mid(SerialNumber, 6, 4) & "-" & Mid(SerialNumber, 10, 4) & "-" & Mid(SerialNumber, 14, 4)
			' The cleaned license is saved to registration item 1 before the browser opens, while
			' the page URL gets the license as typed.
			Set_Registration_Data(1, clean_up_license(LicenseNumber))
			oHelpSite = New frmHelpBrowser
			oHelpSite.WebBrowser1.Navigate(New Uri(Melritra_Registration_Page & "?serialnumber=" & SerialNumber & "&product=" & Software_Heading & "&licensenumber=" & LicenseNumber))
			oHelpSite.ShowDialog()
			' Item 550 is set to 1 only after the browser dialog has been closed.
			Set_Registration_Data(550, 1)
			MsgBox("Enter the unlock code from the email sent to you.", MsgBoxStyle.OkOnly, "Unlock Code Entry")
			Me.Close()
		End If
	End Sub
	
	''' <summary>
	''' Returns 1 when CDKey.Status reports 0 for the cleaned license, unlock code and serial, and 0
	''' when it rejects them. A runtime error shows a message and leaves the default 0. Only a
	''' rejection closes the form.
	''' </summary>
	Public Function Enter_Unlock_Code(ByRef strUnlockCode As Object, ByRef strSerialNumber As Object, ByRef strLicenseNumber As Object) As Integer
		Dim strLicenseNumberForCDKey As String
		Dim strUnlockCodeForCDKey As String
		Dim strSerialNumberForCDKey As String
		Dim iCDKey As Short
		
		On Error GoTo Err_Filter
		
		' Modulus must be set before Status, since the same CDKey object is reused on every call.
		oCDKey.Modulus = PRIME_GEN
		strLicenseNumberForCDKey = clean_up_license(strLicenseNumber)
		strUnlockCodeForCDKey = clean_up_license(strUnlockCode)
		strSerialNumberForCDKey = clean_up_license(strSerialNumber)
		
		iCDKey = oCDKey.Status(strLicenseNumberForCDKey, strUnlockCodeForCDKey, CDate(Date_License_To), strSerialNumberForCDKey)
		If iCDKey = 0 Then
			' License and unlock code are stored in their cleaned form, the same values Status
			' just accepted.
			Set_Registration_Data(1, strLicenseNumberForCDKey)
			Set_Registration_Data(501, strUnlockCodeForCDKey)
			Enter_Unlock_Code = 1
			MsgBox("Unlock Code Accepted.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance.")
		Else
			MsgBox("Invalid Keycode. Please try again.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance.")
			Me.Close()
			Enter_Unlock_Code = 0
		End If
		
Exit_Function:
		Exit Function
		
Err_Filter:
		MsgBox("Error processing unlock code. Error: " & Err.Description, MsgBoxStyle.OkOnly, CStr(0))
		' Resume clears the error and leaves through Exit_Function, so the function returns
		' whatever value was set before the error.
		Resume Exit_Function
		
	End Function
	
	Private Sub lblBanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBanner.Click
		
	End Sub
End Class
