''' <summary>
''' Plain status window whose constructor only builds the designer controls.
''' </summary>
Friend Class frmStatusForm
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
