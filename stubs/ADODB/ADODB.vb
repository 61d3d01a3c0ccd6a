' Stand-in for the ADO COM library (ADODB). ADO is COM and can't be had here, so these types
' stand in the global namespace ADODB and hand the work on to SQLite (Mono.Data.Sqlite).
Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Class Connection
    End Class

    Public Class Recordset
    End Class

    Public Class Field
    End Class

End Namespace
