Namespace Global.Brinofen.BusinessObjects.BusinessIntelligence.Filter
    Public Interface IOrderedFilterObject
        ''' <summary>
        ''' Implementers supply a read-only integer. The interface sets no range or uniqueness rule
        ''' on it.
        ''' </summary>
        ReadOnly Property FilterObjectOrder As Integer
    End Interface
End Namespace
