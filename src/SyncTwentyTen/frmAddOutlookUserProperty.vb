' Collects a name and a type for a new Outlook user-defined field, then registers it through
' Add_Outlook_Field and stores it as a row in the Outlook_Fields table. The create handler checks
' the name in stages: forbidden characters, then Check_If_Outlook_Field_Exists, then a Find on the
' table. Only if all three pass does it add the row. A shared default instance gives the form a
' single global copy: DefInstance creates it on demand, and the constructor fills that slot while
' DefInstance is building it or when the form is the startup form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB

Friend Class frmAddOutlookUserProperty
	Inherits System.Windows.Forms.Form
	
	Private Sub CancelUserField_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelUserField.Click
		Me.Close()
	End Sub
	
	
	Private Sub CreateUserfield_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CreateUserfield.Click
		
		Dim Search As String
		
		Dim Outlook_Fields As ADODB.Recordset
		Outlook_Fields = New ADODB.Recordset

        On Error GoTo ERR_PROC

        ' A name such as "Cost_Code" is rejected here, before the table is opened, because it
        ' contains an underscore.
        If InStr(txtOutlookUserField.Text, "[") > 0 Or InStr(txtOutlookUserField.Text, "]") > 0 Or InStr(txtOutlookUserField.Text, "_") > 0 Or InStr(txtOutlookUserField.Text, "#") > 0 Then
            MsgBox("Error: Outlook User Defined Fields may not have a [, ], _, or # in the field name." & vbCrLf & "Enter a different field name.")
            Exit Sub


        End If

        ' An empty name skips everything and reaches the final Exit Sub with no message.
        If VB.Len(txtOutlookUserField.Text) > 0 Then

            ' Because this is a single-line If, both the message and Exit Sub run only when the
            ' field already exists.
            If Check_If_Outlook_Field_Exists(txtOutlookUserField.Text) Then MsgBox("A field with that name already exists.") : Exit Sub

            Database_Access_Routines.Open_Records("Outlook_Fields", ADODB.CursorLocationEnum.adUseClient, "Create User Field:1", Outlook_Fields)
            If Not Outlook_Fields.BOF Then Outlook_Fields.MoveFirst()
            Search = "Outlook_Field = " & Search_String_Quote_Fixer(txtOutlookUserField.Text)
            ' Find leaves EOF true when no row matches, and that case is the only one in which a
            ' row is added.
            Outlook_Fields.Find(Search)

            If Outlook_Fields.EOF = True Then

                Outlook_Fields.AddNew()
                Outlook_Fields.Fields("Outlook_Field").Value = txtOutlookUserField.Text

                ' The combo text must exactly match one of the three labels. Each branch first
                ' registers the field with Add_Outlook_Field and then stores the matching type
                ' code in the pending row.
                Select Case ComboUserFieldType.Text

                    Case "String"
                        Add_Outlook_Field(txtOutlookUserField.Text, OutlookFieldTypes.StringField, True)
                        Outlook_Fields.Fields("Outlook_Field_Type").Value = OutlookFieldTypes.StringField
                        MsgBox("Field " & txtOutlookUserField.Text & " added to Outlook User fields.")
                        txtOutlookUserField.Text = ""

                    Case "Date/Time"
                        Add_Outlook_Field(txtOutlookUserField.Text, OutlookFieldTypes.DateField, True)
                        Outlook_Fields.Fields("Outlook_Field_Type").Value = OutlookFieldTypes.DateField
                        MsgBox("Field " & txtOutlookUserField.Text & " added to Outlook User fields.")
                        txtOutlookUserField.Text = ""

                    Case "Number"
                        Add_Outlook_Field(txtOutlookUserField.Text, OutlookFieldTypes.NumberField, True)
                        Outlook_Fields.Fields("Outlook_Field_Type").Value = OutlookFieldTypes.NumberField
                        MsgBox("Field " & txtOutlookUserField.Text & " added to Outlook User fields.")
                        txtOutlookUserField.Text = ""

                    Case Else

                        MsgBox("Invalid Type Chosen")
                        ' Discards the row begun by AddNew, so an unknown type writes nothing to
                        ' the table.
                        Outlook_Fields.CancelUpdate()
                        Close_Records(Outlook_Fields)
                        Exit Sub
                End Select

                ' The name and type are already in the pending row, so clearing the textbox in the
                ' branches above does not affect what Update saves.
                Outlook_Fields.Update()
                Outlook_Fields.Requery()

            Else

                MsgBox("The field " & txtOutlookUserField.Text & " already exists.")
                txtOutlookUserField.Text = ""

            End If

            Close_Records(Outlook_Fields)

        End If


        Exit Sub
' Any runtime error in the handler comes here. The recordset is closed, and Resume clears the
' error before the handler exits.
ERR_PROC:
        Close_Records(Outlook_Fields)
        MsgBox("Error on adding Outlook Field. Error: " & Err.Description)
        Resume SKIP_PROC

SKIP_PROC:

        Exit Sub
	End Sub
	
	Private Sub frmAddOutlookUserProperty_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
	End Sub
	
	
	
    Private Shared m_vb6FormDefInstance As frmAddOutlookUserProperty
    Private Shared m_InitializingDefInstance As Boolean
    Public Sub New()
        MyBase.New()
        ' The constructor fills the slot only when it is empty, so later instances never replace
        ' an existing default.
        If m_vb6FormDefInstance Is Nothing Then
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

    Public Shared Property DefInstance() As frmAddOutlookUserProperty
        Get
            ' A new instance is built when none exists or the previous one was disposed, so a
            ' closed form is replaced on next access.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' This flag makes the constructor store the new instance as the default even
                ' though it is not the startup form.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmAddOutlookUserProperty()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(value As frmAddOutlookUserProperty)
            m_vb6FormDefInstance = Value
        End Set
    End Property
End Class
