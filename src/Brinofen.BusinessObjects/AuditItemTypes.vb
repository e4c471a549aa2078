Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Codes start at 1, so zero names no item type.
    ''' </summary>
    Public Enum AuditItemTypes
        DataChange = 1
        DataImportOther = 2
    End Enum

End Namespace
