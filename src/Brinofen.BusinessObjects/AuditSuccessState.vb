Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Numbered from 1, so a zero value is neither Successful nor Error.
    ''' </summary>
    Public Enum AuditSuccessState
        Successful = 1
        [Error] = 2
    End Enum

End Namespace
