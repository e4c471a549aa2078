Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Contracts

Namespace Interfaces.Labour
    Public Interface ILabourPayLoader
        ''' <summary>
        ''' Takes its inputs as an IProcessLabourPayArgs, which declares no members, and returns a
        ''' LabourPayCollection.
        ''' </summary>
        Function GetLabourPay(args As IProcessLabourPayArgs) As LabourPayCollection
        ReadOnly Property LoadAllEmployees As Boolean
    End Interface
End Namespace
