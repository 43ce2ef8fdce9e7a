<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEvalStatusAndOpen
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtEvaluationMessage = New System.Windows.Forms.TextBox()
        Me.ContinueEval = New System.Windows.Forms.Button()
        Me.StopEval = New System.Windows.Forms.Button()
        Me.txtOutlookContactEntryID = New System.Windows.Forms.TextBox()
        Me.txtOutlookContactStoreID = New System.Windows.Forms.TextBox()
        Me.ListItemsConverted = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtEvaluationMessage
        '
        Me.txtEvaluationMessage.BackColor = System.Drawing.Color.White
        Me.txtEvaluationMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEvaluationMessage.Location = New System.Drawing.Point(4, 7)
        Me.txtEvaluationMessage.Multiline = True
        Me.txtEvaluationMessage.Name = "txtEvaluationMessage"
        Me.txtEvaluationMessage.ReadOnly = True
        Me.txtEvaluationMessage.Size = New System.Drawing.Size(523, 188)
        Me.txtEvaluationMessage.TabIndex = 0
        '
        'ContinueEval
        '
        Me.ContinueEval.Location = New System.Drawing.Point(404, 201)
        Me.ContinueEval.Name = "ContinueEval"
        Me.ContinueEval.Size = New System.Drawing.Size(121, 36)
        Me.ContinueEval.TabIndex = 1
        Me.ContinueEval.Text = "Continue"
        Me.ContinueEval.UseVisualStyleBackColor = True
        '
        'StopEval
        '
        Me.StopEval.Location = New System.Drawing.Point(277, 201)
        Me.StopEval.Name = "StopEval"
        Me.StopEval.Size = New System.Drawing.Size(121, 36)
        Me.StopEval.TabIndex = 2
        Me.StopEval.Text = "Stop"
        Me.StopEval.UseVisualStyleBackColor = True
        '
        'txtOutlookContactEntryID
        '
        Me.txtOutlookContactEntryID.Location = New System.Drawing.Point(173, 217)
        Me.txtOutlookContactEntryID.Name = "txtOutlookContactEntryID"
        Me.txtOutlookContactEntryID.Size = New System.Drawing.Size(26, 20)
        Me.txtOutlookContactEntryID.TabIndex = 4
        Me.txtOutlookContactEntryID.Visible = False
        '
        'txtOutlookContactStoreID
        '
        Me.txtOutlookContactStoreID.Location = New System.Drawing.Point(143, 217)
        Me.txtOutlookContactStoreID.Name = "txtOutlookContactStoreID"
        Me.txtOutlookContactStoreID.Size = New System.Drawing.Size(24, 20)
        Me.txtOutlookContactStoreID.TabIndex = 5
        Me.txtOutlookContactStoreID.Visible = False
        '
        'ListItemsConverted
        '
        Me.ListItemsConverted.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListItemsConverted.FullRowSelect = True
        Me.ListItemsConverted.Location = New System.Drawing.Point(6, 250)
        Me.ListItemsConverted.Name = "ListItemsConverted"
        Me.ListItemsConverted.Size = New System.Drawing.Size(520, 191)
        Me.ListItemsConverted.TabIndex = 6
        Me.ListItemsConverted.UseCompatibleStateImageBehavior = False
        Me.ListItemsConverted.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 256
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Outlook Item"
        Me.ColumnHeader2.Width = 222
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(7, 446)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(357, 24)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Double Click on the Outlook Item to Open"
        '
        'frmEvalStatusAndOpen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(537, 475)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListItemsConverted)
        Me.Controls.Add(Me.txtOutlookContactStoreID)
        Me.Controls.Add(Me.txtOutlookContactEntryID)
        Me.Controls.Add(Me.StopEval)
        Me.Controls.Add(Me.ContinueEval)
        Me.Controls.Add(Me.txtEvaluationMessage)
        Me.Name = "frmEvalStatusAndOpen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "torvolio Sync Evaluation Screen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtEvaluationMessage As TextBox
    Friend WithEvents ContinueEval As Button
    Friend WithEvents StopEval As Button
    Friend WithEvents txtOutlookContactEntryID As TextBox
    Friend WithEvents txtOutlookContactStoreID As TextBox
    Friend WithEvents ListItemsConverted As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents Label1 As Label
End Class
