Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The only level is SubEntity as 1, whereas in AuditLevelType the value 1 means Master.
    ''' </summary>
    Public Enum AuditDataLevelType
        SubEntity = 1
    End Enum

End Namespace
