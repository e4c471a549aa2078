Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Numbered from 1, so a zero AuditAction matches no named member.
    ''' </summary>
    Public Enum AuditAction
        Add = 1
        Update = 2
    End Enum

End Namespace
