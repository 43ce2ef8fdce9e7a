' Stand-in for the ADODB COM library's Command: part 006 declares one and calls none of its members.
Namespace ADODB

    Public Class Command
    End Class

End Namespace
