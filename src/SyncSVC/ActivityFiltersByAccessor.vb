''' <summary>
''' Declares an empty class that has no members, state or behavior.
''' </summary>
Public Class ActivityFiltersByAccessor

End Class
