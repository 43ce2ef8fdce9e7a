' Collects license and user details and checks an unlock code against them.
' Manual_License_Activation fills the fields from the caller's values, keeps the serial number in
' a public field and shows the form modally on top. Enter_Unlock_Code first normalises the
' license, unlock code and serial number with clean_up_license, then asks a shared CDKey object
' for a status. A zero status stores the license and code as registration data and returns 1; any
' other status closes the form and returns 0. On load the form hides itself in silent mode and
' otherwise stays on top.
Option Strict Off
Option Explicit On
Friend Class frmLicenseActivation
    Inherits System.Windows.Forms.Form

    Dim bolReceivedString As Boolean
    ''' <summary>
    ''' Created with the form and reused for every check; Enter_Unlock_Code sets its modulus before
    ''' each status call.
    ''' </summary>
    Dim oCDKey As New CDKey
    ''' <summary>
    ''' Converted with CDate and passed to the status check as the date the license runs to.
    ''' </summary>
    Const Date_License_To As String = "1/01/2100"


    Public strSerialNumberOfProduct As String
    Public strLicenseNumberOfProduct As String
    Public strProductID As String

    Private iErrorRegistering As Integer

    Private bolLicenseReset As Boolean
    Private iWhichProcedureToTime As Integer

    ''' <summary>
    ''' Set only by Timer1's tick, and Timer1 is switched off on load.
    ''' </summary>
    Private bolTimerExpired As Boolean


    Private Sub CancelRegistration_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelRegistration.Click
        Me.txtStatusBar.Text = "Closing ..."
        Me.Close()
    End Sub
    Private Sub frmLicenseActivation_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Selecting all the text on load, click and double-click lets a user replace the license
        ' number in one step.
        Me.txtLicenseNumber.SelectionStart = 0
        Me.txtLicenseNumber.SelectionLength = Len(Me.txtLicenseNumber.Text)
        Timer1.Enabled = False
        If bolSilentMode Then
            Me.Hide()
        Else
            StayOnTop(Me)
        End If

    End Sub
    Private Sub frmLicenseActivation_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.LostFocus
    End Sub
    ''' <summary>
    ''' The ByRef parameters are only read. ShowDialog blocks until the form closes.
    ''' </summary>
    Sub Manual_License_Activation(ByRef strLicenseNumber As String, ByRef strSerialNumber As String, ByRef strUsername As String, ByRef strCompany As String, ByRef strEmailAddress As String)
        Me.txtLicenseNumber.Text = strLicenseNumber
        Me.txtUserName.Text = strUsername
        Me.txtUserCompany.Text = strCompany
        Me.txtUserEmailAddress.Text = strEmailAddress
        Me.strSerialNumberOfProduct = strSerialNumber

        StayOnTop(Me)
        Me.ShowDialog()
    End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        bolTimerExpired = True
    End Sub

    Private Sub txtLicenseNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicenseNumber.Click
        txtLicenseNumber.SelectionStart = 0
        txtLicenseNumber.SelectionLength = Len(txtLicenseNumber.Text)
    End Sub
    Private Sub txtLicenseNumber_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicenseNumber.DoubleClick
        txtLicenseNumber.SelectionStart = 0
        txtLicenseNumber.SelectionLength = Len(txtLicenseNumber.Text)
    End Sub
    Private Sub Resubmit_Manual_Registration()

    End Sub
	''' <summary>
	''' If a runtime error occurs, the handler shows it and resumes at the exit label. That returns
	''' iresult, which is still 0 unless the key was already accepted.
	''' </summary>
	Public Function Enter_Unlock_Code(ByRef strUnlockCode As Object, ByRef strSerialNumber As Object, ByRef strLicenseNumber As Object) As Integer
		On Error GoTo Err_txtLicenseNumber_LostFocus
		oCDKey.Modulus = PRIME_GEN

		Dim iresult As Integer
		Dim Status As Short
		Dim str_clean_up_license As String
		Dim str_clean_up_serialnumber As String
		Dim str_clean_up_CDKey As String

		str_clean_up_license = clean_up_license(strLicenseNumber)
		str_clean_up_CDKey = clean_up_license(strUnlockCode)
		str_clean_up_serialnumber = clean_up_license(strSerialNumber)

		' Each input is normalised before the check. A status of 0 is the only result treated as a
		' valid key.
		Status = oCDKey.Status(str_clean_up_license, str_clean_up_CDKey, CDate(Date_License_To), str_clean_up_serialnumber)

		If Status = 0 Then

			Set_Registration_Data(1, str_clean_up_license)
			Set_Registration_Data(501, str_clean_up_CDKey)
			iresult = 1
			MsgBox("Unlock Code Accepted.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance.")
		Else
			MsgBox("Invalid Keycode. Please try again.", MsgBoxStyle.OkOnly, "Unlock Code Acceptance.")
			Me.Close()
			Return 0
		End If
Exit_Enter_Unlock_Code:
		Return iresult
Err_txtLicenseNumber_LostFocus:
		MsgBox("Error processing unlock code. Error: " & Err.Description)
		Resume Exit_Enter_Unlock_Code
	End Function

	Private Sub lblBanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBanner.Click

	End Sub


End Class
