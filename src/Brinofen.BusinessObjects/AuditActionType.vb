Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Differs from the nested Audit.AuditActionType, where 1 means Update rather than Insert.
    ''' </summary>
    Public Enum AuditActionType
        Insert = 1
        Update = 2
    End Enum

End Namespace
