Imports Brinofen.BusinessObjects

Namespace Interfaces.Labour
    Public Interface ITimePunchService
        ''' <summary>
        ''' Takes one TimePunchImport record per call and returns no result.
        ''' </summary>
        Sub SaveFromImport(timePunch As TimePunchImport)
    End Interface
End Namespace
