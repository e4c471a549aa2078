Namespace Cash.Interfaces
    Public Interface IBankingFloatCountValidationService
        ''' <summary>
        ''' Answers a single Boolean question about one store, given by its entity ID.
        ''' </summary>
        Function IsNewStore(entityId As Long) As Boolean
    End Interface
End Namespace
