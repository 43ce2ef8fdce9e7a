<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRecurring_Tap_Events
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ComboDaily = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboWeekly = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboYearly = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dStartTime = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboMonthly = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboDaily
        '
        Me.ComboDaily.FormattingEnabled = True
        Me.ComboDaily.Items.AddRange(New Object() {"<None>", "1 Month", "3 Months", "6 Months", "1 Year"})
        Me.ComboDaily.Location = New System.Drawing.Point(118, 47)
        Me.ComboDaily.Name = "ComboDaily"
        Me.ComboDaily.Size = New System.Drawing.Size(150, 21)
        Me.ComboDaily.TabIndex = 0
        Me.ComboDaily.Text = "3 Months"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Daily"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Weekly"
        '
        'ComboWeekly
        '
        Me.ComboWeekly.FormattingEnabled = True
        Me.ComboWeekly.Items.AddRange(New Object() {"<None>", "1 Month", "3 Months", "6 Months", "1 Years", "2 Years"})
        Me.ComboWeekly.Location = New System.Drawing.Point(118, 74)
        Me.ComboWeekly.Name = "ComboWeekly"
        Me.ComboWeekly.Size = New System.Drawing.Size(150, 21)
        Me.ComboWeekly.TabIndex = 2
        Me.ComboWeekly.Text = "6 Months"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 134)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(36, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Yearly"
        '
        'ComboYearly
        '
        Me.ComboYearly.FormattingEnabled = True
        Me.ComboYearly.Items.AddRange(New Object() {"<None>", "3 Years", "5 Years", "10 Years"})
        Me.ComboYearly.Location = New System.Drawing.Point(118, 131)
        Me.ComboYearly.Name = "ComboYearly"
        Me.ComboYearly.Size = New System.Drawing.Size(150, 21)
        Me.ComboYearly.TabIndex = 4
        Me.ComboYearly.Text = "5 Years"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Expiration Date"
        '
        'dStartTime
        '
        Me.dStartTime.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dStartTime.Location = New System.Drawing.Point(118, 18)
        Me.dStartTime.Name = "dStartTime"
        Me.dStartTime.Size = New System.Drawing.Size(150, 20)
        Me.dStartTime.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(156, 177)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 28)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Tap Recurring"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 221)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(280, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 9
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(245, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Monthly"
        '
        'ComboMonthly
        '
        Me.ComboMonthly.FormattingEnabled = True
        Me.ComboMonthly.Items.AddRange(New Object() {"<None>", "3 Months", "6 Months", "1 Year", "2 Years"})
        Me.ComboMonthly.Location = New System.Drawing.Point(118, 101)
        Me.ComboMonthly.Name = "ComboMonthly"
        Me.ComboMonthly.Size = New System.Drawing.Size(150, 21)
        Me.ComboMonthly.TabIndex = 10
        Me.ComboMonthly.Text = "1 Year"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(19, 177)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(112, 28)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "Give Stats"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmRecurring_Tap_Events
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 243)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.ComboMonthly)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dStartTime)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboYearly)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboWeekly)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboDaily)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecurring_Tap_Events"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tap Recurring Events"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ComboDaily As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboWeekly As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboYearly As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents dStartTime As DateTimePicker
    Friend WithEvents Button1 As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents Label5 As Label
    Friend WithEvents ComboMonthly As ComboBox
    Friend WithEvents Button2 As Button
End Class
