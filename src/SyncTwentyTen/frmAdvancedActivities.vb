''' <summary>
''' Declares a form class that has no members of its own here.
''' </summary>
Public Class frmAdvancedActivities

End Class
