Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' NoChanges (3) is kept apart from Success, so a record left untouched can be told apart.
    ''' </summary>
    Public Enum AuditChangeResult
        Success = 1
        Fail = 2
        NoChanges = 3
    End Enum

End Namespace
