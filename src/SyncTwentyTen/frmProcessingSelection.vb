''' <summary>
''' Keeps the selection number passed to its constructor in iProcessingSelection for later reading.
''' </summary>
Public Class frmProcessingSelection

    Public iProcessingSelection As Integer

    Public Sub New(ByVal iSelection As Integer)
        InitializeComponent()
        iProcessingSelection = iSelection
    End Sub

End Class
