Namespace Global.Brinofen.Data.Cash.Interfaces

    ''' <summary>An auditable item as the cash services hand it to AuditService.Audit.</summary>
    Public Interface IAuditableItemData
    End Interface

End Namespace
