' Lists the three database engines, each with a fixed numeric value.
Namespace WeltaRel
    Public Enum DatabaseTypeEnum
        ''' <summary>
        ''' Numbering starts at 1, so an uninitialized zero value names no engine.
        ''' </summary>
        MSAccess = 1
        MSSQL = 2
        SQLite = 3
    End Enum
End Namespace
