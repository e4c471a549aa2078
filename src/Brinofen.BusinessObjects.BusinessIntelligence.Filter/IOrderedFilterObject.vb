Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter
    Public Interface IOrderedFilterObject
    End Interface
End Namespace
