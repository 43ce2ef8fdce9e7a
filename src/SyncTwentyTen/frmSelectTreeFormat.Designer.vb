<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectTreeFormat
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CloseSelection As System.Windows.Forms.Button
    Friend WithEvents NextAction As System.Windows.Forms.Button
    Friend WithEvents TreeView_Common1 As System.Windows.Forms.TreeView
    Friend WithEvents TreeView_Common3 As System.Windows.Forms.TreeView
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TreeView_Common1 = New System.Windows.Forms.TreeView
        Me.Label3 = New System.Windows.Forms.Label
        Me.TreeView_Common3 = New System.Windows.Forms.TreeView
        Me.CloseSelection = New System.Windows.Forms.Button
        Me.NextAction = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(-2, -4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(389, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Select Outlook Folder Format"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(186, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(223, 27)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "2. Common Contact Folders." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Individual Calendar and Tasks Folde" & _
            "rs"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TreeView_Common1
        '
        Me.TreeView_Common1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TreeView_Common1.LabelEdit = True
        Me.TreeView_Common1.Location = New System.Drawing.Point(16, 58)
        Me.TreeView_Common1.Name = "TreeView_Common1"
        Me.TreeView_Common1.Size = New System.Drawing.Size(183, 177)
        Me.TreeView_Common1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(26, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 30)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "1. Common Contact, Task, and Calendar Folders"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TreeView_Common3
        '
        Me.TreeView_Common3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView_Common3.LabelEdit = True
        Me.TreeView_Common3.Location = New System.Drawing.Point(210, 58)
        Me.TreeView_Common3.Name = "TreeView_Common3"
        Me.TreeView_Common3.Size = New System.Drawing.Size(181, 177)
        Me.TreeView_Common3.TabIndex = 6
        '
        'CloseSelection
        '
        Me.CloseSelection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseSelection.Location = New System.Drawing.Point(236, 238)
        Me.CloseSelection.Name = "CloseSelection"
        Me.CloseSelection.Size = New System.Drawing.Size(72, 24)
        Me.CloseSelection.TabIndex = 7
        Me.CloseSelection.Text = "Close"
        '
        'NextAction
        '
        Me.NextAction.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NextAction.Location = New System.Drawing.Point(314, 238)
        Me.NextAction.Name = "NextAction"
        Me.NextAction.Size = New System.Drawing.Size(72, 24)
        Me.NextAction.TabIndex = 8
        Me.NextAction.Text = "Create"
        '
        'frmSelectTreeFormat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(398, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.NextAction)
        Me.Controls.Add(Me.CloseSelection)
        Me.Controls.Add(Me.TreeView_Common3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TreeView_Common1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmSelectTreeFormat"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Outlook Folder Structure"
        Me.ResumeLayout(False)

    End Sub

End Class
