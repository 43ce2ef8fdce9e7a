<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmViewSyncLog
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewSyncLog))
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.CloseSyncLogView = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTimeUntilRefresh = New System.Windows.Forms.TextBox()
        Me.txtLogPath = New System.Windows.Forms.TextBox()
        Me.LogTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StopRefresh = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.Location = New System.Drawing.Point(9, 9)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(692, 494)
        Me.RichTextBox1.TabIndex = 0
        Me.RichTextBox1.Text = ""
        '
        'CloseSyncLogView
        '
        Me.CloseSyncLogView.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseSyncLogView.Location = New System.Drawing.Point(614, 509)
        Me.CloseSyncLogView.Name = "CloseSyncLogView"
        Me.CloseSyncLogView.Size = New System.Drawing.Size(87, 35)
        Me.CloseSyncLogView.TabIndex = 1
        Me.CloseSyncLogView.Text = "Close"
        Me.CloseSyncLogView.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 513)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 3
        '
        'txtTimeUntilRefresh
        '
        Me.txtTimeUntilRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtTimeUntilRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeUntilRefresh.Location = New System.Drawing.Point(12, 514)
        Me.txtTimeUntilRefresh.Name = "txtTimeUntilRefresh"
        Me.txtTimeUntilRefresh.Size = New System.Drawing.Size(388, 26)
        Me.txtTimeUntilRefresh.TabIndex = 4
        '
        'txtLogPath
        '
        Me.txtLogPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogPath.Location = New System.Drawing.Point(410, 515)
        Me.txtLogPath.Name = "txtLogPath"
        Me.txtLogPath.Size = New System.Drawing.Size(34, 20)
        Me.txtLogPath.TabIndex = 5
        Me.txtLogPath.Visible = False
        '
        'LogTimer
        '
        '
        'StopRefresh
        '
        Me.StopRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StopRefresh.Location = New System.Drawing.Point(521, 509)
        Me.StopRefresh.Name = "StopRefresh"
        Me.StopRefresh.Size = New System.Drawing.Size(87, 35)
        Me.StopRefresh.TabIndex = 6
        Me.StopRefresh.Text = "Stop Refresh"
        Me.StopRefresh.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(482, 512)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(33, 32)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'frmViewSyncLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(709, 552)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.StopRefresh)
        Me.Controls.Add(Me.txtLogPath)
        Me.Controls.Add(Me.txtTimeUntilRefresh)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CloseSyncLogView)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "frmViewSyncLog"
        Me.Text = "View Sync Log"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents CloseSyncLogView As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTimeUntilRefresh As System.Windows.Forms.TextBox
    Friend WithEvents txtLogPath As System.Windows.Forms.TextBox
    Friend WithEvents LogTimer As System.Windows.Forms.Timer
    Friend WithEvents StopRefresh As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
