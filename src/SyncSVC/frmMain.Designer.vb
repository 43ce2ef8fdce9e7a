<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.SyncNow = New System.Windows.Forms.Button()
        Me.StopSync = New System.Windows.Forms.Button()
        Me.StopSyncAndExit = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SyncNow
        '
        Me.SyncNow.Location = New System.Drawing.Point(274, 24)
        Me.SyncNow.Name = "SyncNow"
        Me.SyncNow.Size = New System.Drawing.Size(221, 43)
        Me.SyncNow.TabIndex = 0
        Me.SyncNow.Text = "Sync Now"
        Me.SyncNow.UseVisualStyleBackColor = True
        '
        'StopSync
        '
        Me.StopSync.Location = New System.Drawing.Point(30, 24)
        Me.StopSync.Name = "StopSync"
        Me.StopSync.Size = New System.Drawing.Size(137, 43)
        Me.StopSync.TabIndex = 1
        Me.StopSync.Text = "Stop Sync"
        Me.StopSync.UseVisualStyleBackColor = True
        '
        'StopSyncAndExit
        '
        Me.StopSyncAndExit.Location = New System.Drawing.Point(30, 73)
        Me.StopSyncAndExit.Name = "StopSyncAndExit"
        Me.StopSyncAndExit.Size = New System.Drawing.Size(137, 45)
        Me.StopSyncAndExit.TabIndex = 2
        Me.StopSyncAndExit.Text = "Stop Sync And Exit"
        Me.StopSyncAndExit.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(274, 75)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(221, 43)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Sync Now With Force Update Enabled"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(523, 266)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.StopSyncAndExit)
        Me.Controls.Add(Me.StopSync)
        Me.Controls.Add(Me.SyncNow)
        Me.Name = "frmMain"
        Me.Text = "frmMain"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SyncNow As System.Windows.Forms.Button
    Friend WithEvents StopSync As System.Windows.Forms.Button
    Friend WithEvents StopSyncAndExit As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
