''' <summary>
''' Declares an empty form class with no code of its own.
''' </summary>
Public Class frmRichTextBox

End Class
