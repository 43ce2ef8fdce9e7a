' Stand-in for the ADODB COM library's enumerations (values as ADO documents them), only the
' members that parts 006 and 007 name.
Namespace ADODB

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    Public Enum CommandTypeEnum
        adCmdTable = 2
        adCmdTableDirect = 512
    End Enum

    Public Enum SearchDirectionEnum
        adSearchBackward = -1
        adSearchForward = 1
    End Enum

    Public Enum AffectEnum
        adAffectCurrent = 1
    End Enum

    Public Enum SchemaEnum
        adSchemaTables = 20
    End Enum

    Public Enum SeekEnum
        adSeekFirstEQ = 1
    End Enum

    ''' <summary>
    ''' Lacks ADO's adDate (7) and adDouble (5), which Field.Type returns by casting those numbers.
    ''' </summary>
    Public Enum DataTypeEnum
        adInteger = 3
        adBoolean = 11
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

End Namespace
