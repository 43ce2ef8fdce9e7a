<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmACTVersion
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
        Me.ComboACTVersionNumber = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TxtMessage = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ComboACTVersionNumber
        '
        Me.ComboACTVersionNumber.FormattingEnabled = True
        Me.ComboACTVersionNumber.Items.AddRange(New Object() {"21", "21.1", "20", "20.1", "19", "19.1", "19.2", "18", "18.1", "18.2", "17.2", "17.1", "17", "16.1", "16", "15.1", "15", "14.2", "14.1", "14", "13.1", "13", "12.1", "12", "11.1", "11", "10.3", "10.2", "10.1", "10", "Other"})
        Me.ComboACTVersionNumber.Location = New System.Drawing.Point(40, 179)
        Me.ComboACTVersionNumber.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.ComboACTVersionNumber.Name = "ComboACTVersionNumber"
        Me.ComboACTVersionNumber.Size = New System.Drawing.Size(225, 39)
        Me.ComboACTVersionNumber.TabIndex = 0
        Me.ComboACTVersionNumber.Text = "17"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(288, 179)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(405, 50)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Accept ACT! Version"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TxtMessage
        '
        Me.TxtMessage.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMessage.Location = New System.Drawing.Point(11, 21)
        Me.TxtMessage.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.TxtMessage.Multiline = True
        Me.TxtMessage.Name = "TxtMessage"
        Me.TxtMessage.Size = New System.Drawing.Size(924, 138)
        Me.TxtMessage.TabIndex = 2
        Me.TxtMessage.Text = "Could not find the ACT! version number that your running. Please select the versi" & _
    "on number from the drop-down list below."
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(709, 179)
        Me.Button2.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(227, 50)
        Me.Button2.TabIndex = 3
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'frmACTVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(968, 248)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TxtMessage)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboACTVersionNumber)
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Name = "frmACTVersion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Enter ACT! Version"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboACTVersionNumber As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TxtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
