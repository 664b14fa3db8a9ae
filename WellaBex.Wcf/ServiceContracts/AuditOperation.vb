Namespace ServiceContracts


''' <summary>
''' represent possible type of changes produced by audit procedure
''' </summary>
''' <remarks></remarks>
    Public Enum AuditOperation

        ''' <summary>
        ''' Unknown is zero, so a default value never reads as an insert.
        ''' </summary>
        Unknown = 0
        Insert = 1
        Delete = 2
        Update = 3

    End Enum

End Namespace
