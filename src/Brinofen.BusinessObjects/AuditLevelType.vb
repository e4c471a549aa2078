Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Master, as 1, is the only level defined here.
    ''' </summary>
    Public Enum AuditLevelType
        Master = 1
    End Enum

End Namespace
