''' <summary>
''' Declares a form class with no members or handlers of its own.
''' </summary>
Public Class frmSelectTestContact


End Class
