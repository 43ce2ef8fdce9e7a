<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivityDeleteById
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
        Me.txtActivityID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtActivityDate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtActivityRegarding = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkEnableActivityDebugging = New System.Windows.Forms.CheckBox()
        Me.ComboActivityType = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtEndTime = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtStartTime = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOccurTime = New System.Windows.Forms.TextBox()
        Me.chkRogueRecurr = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'txtActivityID
        '
        Me.txtActivityID.Location = New System.Drawing.Point(109, 15)
        Me.txtActivityID.Name = "txtActivityID"
        Me.txtActivityID.Size = New System.Drawing.Size(211, 20)
        Me.txtActivityID.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Activity ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Date"
        '
        'txtActivityDate
        '
        Me.txtActivityDate.Location = New System.Drawing.Point(109, 66)
        Me.txtActivityDate.Name = "txtActivityDate"
        Me.txtActivityDate.Size = New System.Drawing.Size(211, 20)
        Me.txtActivityDate.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Regarding"
        '
        'txtActivityRegarding
        '
        Me.txtActivityRegarding.Location = New System.Drawing.Point(109, 92)
        Me.txtActivityRegarding.Name = "txtActivityRegarding"
        Me.txtActivityRegarding.Size = New System.Drawing.Size(211, 20)
        Me.txtActivityRegarding.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(169, 250)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(147, 29)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Delete"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Type"
        '
        'chkEnableActivityDebugging
        '
        Me.chkEnableActivityDebugging.AutoSize = True
        Me.chkEnableActivityDebugging.Location = New System.Drawing.Point(109, 227)
        Me.chkEnableActivityDebugging.Name = "chkEnableActivityDebugging"
        Me.chkEnableActivityDebugging.Size = New System.Drawing.Size(162, 17)
        Me.chkEnableActivityDebugging.TabIndex = 9
        Me.chkEnableActivityDebugging.Text = "Enable ActivityID Debugging"
        Me.chkEnableActivityDebugging.UseVisualStyleBackColor = True
        '
        'ComboActivityType
        '
        Me.ComboActivityType.FormattingEnabled = True
        Me.ComboActivityType.Items.AddRange(New Object() {"Non-Recurring", "Recurring"})
        Me.ComboActivityType.Location = New System.Drawing.Point(109, 39)
        Me.ComboActivityType.Name = "ComboActivityType"
        Me.ComboActivityType.Size = New System.Drawing.Size(207, 21)
        Me.ComboActivityType.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 142)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "End Time"
        '
        'txtEndTime
        '
        Me.txtEndTime.Location = New System.Drawing.Point(109, 139)
        Me.txtEndTime.Name = "txtEndTime"
        Me.txtEndTime.Size = New System.Drawing.Size(211, 20)
        Me.txtEndTime.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Start Time"
        '
        'txtStartTime
        '
        Me.txtStartTime.Location = New System.Drawing.Point(109, 118)
        Me.txtStartTime.Name = "txtStartTime"
        Me.txtStartTime.Size = New System.Drawing.Size(211, 20)
        Me.txtStartTime.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 172)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(62, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Occur Time"
        '
        'txtOccurTime
        '
        Me.txtOccurTime.Location = New System.Drawing.Point(109, 169)
        Me.txtOccurTime.Name = "txtOccurTime"
        Me.txtOccurTime.Size = New System.Drawing.Size(211, 20)
        Me.txtOccurTime.TabIndex = 15
        '
        'chkRogueRecurr
        '
        Me.chkRogueRecurr.AutoSize = True
        Me.chkRogueRecurr.Location = New System.Drawing.Point(109, 195)
        Me.chkRogueRecurr.Name = "chkRogueRecurr"
        Me.chkRogueRecurr.Size = New System.Drawing.Size(130, 17)
        Me.chkRogueRecurr.TabIndex = 17
        Me.chkRogueRecurr.Text = "Rogue Recurr Activity"
        Me.chkRogueRecurr.UseVisualStyleBackColor = True
        '
        'frmActivityDeleteById
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 291)
        Me.Controls.Add(Me.chkRogueRecurr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtOccurTime)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtStartTime)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtEndTime)
        Me.Controls.Add(Me.ComboActivityType)
        Me.Controls.Add(Me.chkEnableActivityDebugging)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtActivityRegarding)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtActivityDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtActivityID)
        Me.Name = "frmActivityDeleteById"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Delete Activity By ID"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtActivityID As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtActivityDate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtActivityRegarding As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkEnableActivityDebugging As System.Windows.Forms.CheckBox
    Friend WithEvents ComboActivityType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtEndTime As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtStartTime As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents txtOccurTime As TextBox
    Friend WithEvents chkRogueRecurr As CheckBox
End Class
