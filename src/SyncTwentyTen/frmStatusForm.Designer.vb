<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatusForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listErrorWarnings = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBar1_Panel1 = New System.Windows.Forms.StatusBarPanel()
        Me.StatusBar1_Panel2 = New System.Windows.Forms.StatusBarPanel()
        Me.SuspendLayout()
        '
        'listErrorWarnings
        '
        Me.listErrorWarnings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.listErrorWarnings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listErrorWarnings.Name = "listErrorWarnings"
        Me.listErrorWarnings.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Conversion Status"
        Me.ColumnHeader1.Width = 600
        '
        'StatusBar1
        '
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBar1_Panel1, Me.StatusBar1_Panel2})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1_Panel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBar1_Panel2.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        '
        'frmStatusForm
        '
        Me.ClientSize = New System.Drawing.Size(640, 160)
        Me.Controls.Add(Me.listErrorWarnings)
        Me.Controls.Add(Me.StatusBar1)
        Me.Name = "frmStatusForm"
        Me.Text = "torvolio Sync Status"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents listErrorWarnings As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBar1_Panel1 As System.Windows.Forms.StatusBarPanel
    Friend WithEvents StatusBar1_Panel2 As System.Windows.Forms.StatusBarPanel
End Class
