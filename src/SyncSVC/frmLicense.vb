Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports System.Windows.Forms

Friend Class frmLicense
	Inherits System.Windows.Forms.Form

	Dim oCDKey As New CDKey ' Instantiate CDKey Automation object
    ' ** Number of Users purchase ie: 1 = single user license
	Public Number_Of_Users As Integer
    ' ** License varaibles **
	Public strEncryptionString3Month As String
	Public strEncryptionString1Year As String
	Public strEncryptionString10Year As String
    ' ** Length of time to extend license
	Public iMonthsExtension As Integer
    Public bolLicenseExtension As Boolean ' ** check if this license is an extension
	Public strEncryptionRExp As String ' ** Retailer Name
    Const Date_License_To As String = "1/01/2100"
	
	Private Sub CancelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelData.Click
        ' Cancel marks the licence as not entered and valid before closing, so the caller sees the
        ' form was dismissed without a licence.
        bolLicenseEnteredAndValid = False
        Me.Close()
	End Sub
	
	''' <summary>
	''' Shows the stored serial number in groups of 5, 4, 4 and 4 characters, e.g.
	''' "torvolio45678901234567" shows as "torvolio45-6789-0123-4567". The dashes are always added, so an
	''' empty serial shows as "---".
	''' </summary>
	Private Sub frmLicense_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim strSerialNumber As String
        Dim strCurrentLicense As String
		Dim strRegistrationKey As Object
        '** Get Encyption String
        strRegistrationKey = 500
        '** Read the Serial Number
        strSerialNumber = Get_Registration_Data(strRegistrationKey)
        '** Check that the serial number is retrieved
        If Len(strSerialNumber) = 0 Then
        End If
        '** Set CD Key Entry Box
        txtSerialNumber.Text = Mid(strSerialNumber, 1, 5) & "-" & Mid(strSerialNumber, 6, 4) & _
        "-" & Mid(strSerialNumber, 10, 4) & "-" & Mid(strSerialNumber, 14, 4)
        strCurrentLicense = ""
        '** Add windows title
        Me.Text = "License Entry: " & Software_Heading
	End Sub

    Private Sub SaveData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SaveData.Click
    End Sub
	
	Private Sub txtLicense_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLicense.Click
        '** Select all text in txtLicential
        txtLicense.SelectionStart = 0
        ' Selecting all on click lets a typed licence replace the old one.
        txtLicense.SelectionLength = Len(txtLicense.Text)

    End Sub

    Private Sub txtSerialNumber_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerialNumber.Click
        '** Selet all Text in Serial Number
        txtSerialNumber.SelectionStart = 0
        ' The serial box is read-only, so selecting all on click lets the user copy it in one
        ' step.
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
