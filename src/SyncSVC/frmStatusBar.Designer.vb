<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusBar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatusBar))
        Me.listErrorWarnings = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CloseStatus = New System.Windows.Forms.Button()
        Me.PictureStop = New System.Windows.Forms.PictureBox()
        Me.CopyToClipboard = New System.Windows.Forms.Button()
        CType(Me.PictureStop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'listErrorWarnings
        '
        Me.listErrorWarnings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listErrorWarnings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.listErrorWarnings.Location = New System.Drawing.Point(1, -3)
        Me.listErrorWarnings.Name = "listErrorWarnings"
        Me.listErrorWarnings.Size = New System.Drawing.Size(621, 129)
        Me.listErrorWarnings.TabIndex = 9
        Me.listErrorWarnings.UseCompatibleStateImageBehavior = False
        Me.listErrorWarnings.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Conversion Status"
        Me.ColumnHeader1.Width = 609
        '
        'CloseStatus
        '
        Me.CloseStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseStatus.Location = New System.Drawing.Point(628, 62)
        Me.CloseStatus.Name = "CloseStatus"
        Me.CloseStatus.Size = New System.Drawing.Size(68, 22)
        Me.CloseStatus.TabIndex = 8
        Me.CloseStatus.Text = "Close"
        '
        'PictureStop
        '
        Me.PictureStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureStop.BackColor = System.Drawing.SystemColors.Control
        Me.PictureStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureStop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PictureStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictureStop.Image = CType(resources.GetObject("PictureStop.Image"), System.Drawing.Image)
        Me.PictureStop.Location = New System.Drawing.Point(628, 90)
        Me.PictureStop.Name = "PictureStop"
        Me.PictureStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureStop.Size = New System.Drawing.Size(32, 32)
        Me.PictureStop.TabIndex = 7
        Me.PictureStop.TabStop = False
        '
        'CopyToClipboard
        '
        Me.CopyToClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CopyToClipboard.Location = New System.Drawing.Point(629, 5)
        Me.CopyToClipboard.Name = "CopyToClipboard"
        Me.CopyToClipboard.Size = New System.Drawing.Size(68, 51)
        Me.CopyToClipboard.TabIndex = 10
        Me.CopyToClipboard.Text = "Copy to Clipboard"
        '
        'frmStatusBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(699, 132)
        Me.ControlBox = False
        Me.Controls.Add(Me.CopyToClipboard)
        Me.Controls.Add(Me.listErrorWarnings)
        Me.Controls.Add(Me.CloseStatus)
        Me.Controls.Add(Me.PictureStop)
        Me.Name = "frmStatusBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torvolio Sync Server Synchronization Status"
        CType(Me.PictureStop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents listErrorWarnings As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents CloseStatus As Button
    Public WithEvents PictureStop As PictureBox
    Friend WithEvents CopyToClipboard As Button
End Class
