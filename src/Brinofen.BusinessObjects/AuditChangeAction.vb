Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Codes run from 1 to 3, so an unset zero value matches none of them.
    ''' </summary>
    Public Enum AuditChangeAction
        Inserted = 1
        Updated = 2
        Deleted = 3
    End Enum

End Namespace
