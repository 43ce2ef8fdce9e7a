Module Globals

    Public iSyncOption As Integer

    ''' <summary>
    ''' Module fields are shared by every caller in the process.
    ''' </summary>
    Public Structure Background_Match
        Dim strACTVersion As String
    End Structure
    ''' <summary>
    ''' One shared instance, and its string starts as Nothing.
    ''' </summary>
    Public Background_Match_To_ACT As Background_Match
End Module
