<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyFromToExchange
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
        Me.txtFromExchange = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtToExchange = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.txtFromExchangeEntryID = New System.Windows.Forms.TextBox()
        Me.txtFromExchangeStoreID = New System.Windows.Forms.TextBox()
        Me.txtToExchangeEntryID = New System.Windows.Forms.TextBox()
        Me.txtToExchangeStoreID = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ComboFolderType = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFromExchange
        '
        Me.txtFromExchange.Location = New System.Drawing.Point(52, 21)
        Me.txtFromExchange.Name = "txtFromExchange"
        Me.txtFromExchange.Size = New System.Drawing.Size(166, 20)
        Me.txtFromExchange.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "From"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To"
        '
        'txtToExchange
        '
        Me.txtToExchange.Location = New System.Drawing.Point(52, 47)
        Me.txtToExchange.Name = "txtToExchange"
        Me.txtToExchange.Size = New System.Drawing.Size(166, 20)
        Me.txtToExchange.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(248, 19)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(76, 22)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Browse"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(248, 47)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(76, 22)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(248, 85)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(76, 22)
        Me.Button3.TabIndex = 6
        Me.Button3.Text = "Copy"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'txtFromExchangeEntryID
        '
        Me.txtFromExchangeEntryID.Location = New System.Drawing.Point(17, 73)
        Me.txtFromExchangeEntryID.Name = "txtFromExchangeEntryID"
        Me.txtFromExchangeEntryID.Size = New System.Drawing.Size(19, 20)
        Me.txtFromExchangeEntryID.TabIndex = 7
        Me.txtFromExchangeEntryID.Visible = False
        '
        'txtFromExchangeStoreID
        '
        Me.txtFromExchangeStoreID.Location = New System.Drawing.Point(42, 73)
        Me.txtFromExchangeStoreID.Name = "txtFromExchangeStoreID"
        Me.txtFromExchangeStoreID.Size = New System.Drawing.Size(18, 20)
        Me.txtFromExchangeStoreID.TabIndex = 8
        Me.txtFromExchangeStoreID.Visible = False
        '
        'txtToExchangeEntryID
        '
        Me.txtToExchangeEntryID.Location = New System.Drawing.Point(41, 95)
        Me.txtToExchangeEntryID.Name = "txtToExchangeEntryID"
        Me.txtToExchangeEntryID.Size = New System.Drawing.Size(19, 20)
        Me.txtToExchangeEntryID.TabIndex = 9
        Me.txtToExchangeEntryID.Visible = False
        '
        'txtToExchangeStoreID
        '
        Me.txtToExchangeStoreID.Location = New System.Drawing.Point(17, 90)
        Me.txtToExchangeStoreID.Name = "txtToExchangeStoreID"
        Me.txtToExchangeStoreID.Size = New System.Drawing.Size(19, 20)
        Me.txtToExchangeStoreID.TabIndex = 10
        Me.txtToExchangeStoreID.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 118)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(329, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(314, 17)
        Me.ToolStripStatusLabel1.Spring = True
        '
        'ComboFolderType
        '
        Me.ComboFolderType.FormattingEnabled = True
        Me.ComboFolderType.Items.AddRange(New Object() {"Contacts", "Calendar", "Tasks"})
        Me.ComboFolderType.Location = New System.Drawing.Point(52, 87)
        Me.ComboFolderType.Name = "ComboFolderType"
        Me.ComboFolderType.Size = New System.Drawing.Size(166, 21)
        Me.ComboFolderType.TabIndex = 12
        '
        'frmCopyFromToExchange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(329, 140)
        Me.Controls.Add(Me.ComboFolderType)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.txtToExchangeStoreID)
        Me.Controls.Add(Me.txtToExchangeEntryID)
        Me.Controls.Add(Me.txtFromExchangeStoreID)
        Me.Controls.Add(Me.txtFromExchangeEntryID)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtToExchange)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFromExchange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopyFromToExchange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy From and To Exchange Folder"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFromExchange As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtToExchange As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents txtFromExchangeEntryID As System.Windows.Forms.TextBox
    Friend WithEvents txtFromExchangeStoreID As System.Windows.Forms.TextBox
    Friend WithEvents txtToExchangeEntryID As System.Windows.Forms.TextBox
    Friend WithEvents txtToExchangeStoreID As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ComboFolderType As System.Windows.Forms.ComboBox
End Class
