Module Globals

    Public iSyncOption As Integer
    Public bolRun_123Sync_from_Background_Manager As Boolean

    ''' <summary>
    ''' Module fields are shared by every caller in the process.
    ''' </summary>
    Public Structure Background_Match
        Dim strACTVersion As String
        Dim str123SyncVersion As String
    End Structure
    ''' <summary>
    ''' One shared instance, and its strings start as Nothing.
    ''' </summary>
    Public Background_Match_To_ACT As Background_Match
End Module
