Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Loyalty

Namespace Global.Brinofen.StoredValue.Service.Interfaces
    Public Interface IStoredValueService
        ''' <summary>
        ''' Gets the whole polling list in one call and returns nothing, so results show only as
        ''' side effects.
        ''' </summary>
        Sub ReconcileStoredValueActivity(pollingInformation As StoredValuePollingInformationList)
    End Interface
End Namespace
