<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRemoveHistoryAndNotes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkRemoveNotes = New System.Windows.Forms.CheckBox()
        Me.dDateToRemoveNotes = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtStringMatch = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkMatchString = New System.Windows.Forms.CheckBox()
        Me.chkMatchDate = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dDateToRemoveNotesEnd = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkRemoveNotes
        '
        Me.chkRemoveNotes.AutoSize = True
        Me.chkRemoveNotes.Location = New System.Drawing.Point(75, 143)
        Me.chkRemoveNotes.Name = "chkRemoveNotes"
        Me.chkRemoveNotes.Size = New System.Drawing.Size(97, 17)
        Me.chkRemoveNotes.TabIndex = 0
        Me.chkRemoveNotes.Text = "Remove Notes"
        Me.chkRemoveNotes.UseVisualStyleBackColor = True
        '
        'dDateToRemoveNotes
        '
        Me.dDateToRemoveNotes.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dDateToRemoveNotes.Location = New System.Drawing.Point(25, 101)
        Me.dDateToRemoveNotes.Name = "dDateToRemoveNotes"
        Me.dDateToRemoveNotes.Size = New System.Drawing.Size(94, 20)
        Me.dDateToRemoveNotes.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(104, 189)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(81, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Remove!"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(192, 189)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(81, 28)
        Me.Button2.TabIndex = 4
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtStringMatch
        '
        Me.txtStringMatch.Location = New System.Drawing.Point(12, 42)
        Me.txtStringMatch.Name = "txtStringMatch"
        Me.txtStringMatch.Size = New System.Drawing.Size(236, 20)
        Me.txtStringMatch.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "String Match"
        '
        'chkMatchString
        '
        Me.chkMatchString.AutoSize = True
        Me.chkMatchString.Location = New System.Drawing.Point(12, 5)
        Me.chkMatchString.Name = "chkMatchString"
        Me.chkMatchString.Size = New System.Drawing.Size(86, 17)
        Me.chkMatchString.TabIndex = 7
        Me.chkMatchString.Text = "Match String"
        Me.chkMatchString.UseVisualStyleBackColor = True
        '
        'chkMatchDate
        '
        Me.chkMatchDate.AutoSize = True
        Me.chkMatchDate.Location = New System.Drawing.Point(12, 68)
        Me.chkMatchDate.Name = "chkMatchDate"
        Me.chkMatchDate.Size = New System.Drawing.Size(82, 17)
        Me.chkMatchDate.TabIndex = 8
        Me.chkMatchDate.Text = "Match Date"
        Me.chkMatchDate.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 302)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(285, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(270, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(22, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "From"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(134, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "To"
        '
        'dDateToRemoveNotesEnd
        '
        Me.dDateToRemoveNotesEnd.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dDateToRemoveNotesEnd.Location = New System.Drawing.Point(137, 101)
        Me.dDateToRemoveNotesEnd.Name = "dDateToRemoveNotesEnd"
        Me.dDateToRemoveNotesEnd.Size = New System.Drawing.Size(94, 20)
        Me.dDateToRemoveNotesEnd.TabIndex = 11
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(75, 166)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(101, 17)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.Text = "Remove History"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(21, 231)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(211, 60)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "This tool is unsupported. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use at your own r" &
    "isk."
        '
        'frmRemoveHistoryAndNotes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(285, 324)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dDateToRemoveNotesEnd)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.chkMatchDate)
        Me.Controls.Add(Me.chkMatchString)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtStringMatch)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dDateToRemoveNotes)
        Me.Controls.Add(Me.chkRemoveNotes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "frmRemoveHistoryAndNotes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Remove History and Notes"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkRemoveNotes As System.Windows.Forms.CheckBox
    Friend WithEvents dDateToRemoveNotes As DateTimePicker
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents txtStringMatch As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents chkMatchString As CheckBox
    Friend WithEvents chkMatchDate As CheckBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents dDateToRemoveNotesEnd As DateTimePicker
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents Label4 As Label
End Class
