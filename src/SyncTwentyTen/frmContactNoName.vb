' Shows a prompt for a contact whose converted record has no first or last name, and stores the
' user's answer in variables outside the class. The Apply button saves the typed name and the
' ignore checkbox. The cancel button sets both the cancel and ignore flags. The do-not-ask-again
' checkbox is copied into its flag whenever it changes. A shared default instance is created on
' demand through DefInstance.
Partial Friend Class frmContactNoName

	Public Sub New()
		MyBase.New()
		' Only the first instance can become the default one; later constructions leave the shared
		' field unchanged.
		If m_vb6FormDefInstance Is Nothing Then
			' This flag is true only while the DefInstance getter is building the form, so that
			' instance registers itself here.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmContactNoName
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmContactNoName
		Get
			' A closed and disposed form is replaced, so each read returns a usable window.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmContactNoName()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmContactNoName)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Private Sub ApplyFlags_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ApplyFlags.Click

        'Check if they have used the name field to provide something


        If Len(txtUseName.Text) > 0 Then
            'Here they have entered something 
            strContact_Name_Entered = txtUseName.Text
        Else
            strContact_Name_Entered = txtUseName.Text
        End If

        
        'Check if this contact is to be ignored
        If chkIgnore.CheckState = System.Windows.Forms.CheckState.Checked Then
            ' Both branches set the flag on every click, so an earlier ignore choice does not
            ' carry over.
            bolIgnoreThisContact = True
        Else
            bolIgnoreThisContact = False
        End If

		Me.Close()

	End Sub

    Private Sub CancelConversion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelConversion.Click

        'Cancels the conversion from here

        bolCancelConversion = True
        ' Cancelling also marks the contact as ignored, so both flags end up true together.
        bolIgnoreThisContact = True

        Me.Close()

    End Sub

	Private Sub chkDoNotAskAgain_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDoNotAskAgain.CheckStateChanged

		'This chkbox is to stop the message being displayed

		If chkDoNotAskAgain.CheckState = System.Windows.Forms.CheckState.Checked Then
			bolDoNotAskAgain = True
		Else
			bolDoNotAskAgain = False
		End If

	End Sub

	Private Sub frmContactNoName_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The warning is set on every load, with line breaks separating the three listed causes.
        txtWarning.Text = "The conversion of this contact results on a record that does not have a first or last name. " & "Outlook event linking is will not succeed if the contact name is empty. This may be due from the following:" & vbNewLine & "     1- The field mapping is set incorrectly therefore generating an incorrect contact name. Correct the field mapping." & vbNewLine & "     2- The contact does not have a name (like a company). Set the name of the contact to be the company name." & vbNewLine & "     3- The contact record is invalid with the data missing. Enter the data on the panel below to resolve the conversion. "

	End Sub

End Class
