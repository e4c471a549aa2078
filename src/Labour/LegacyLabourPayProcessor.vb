' Supplies labour pay by handing the arguments to AnalysisService's legacy pay routine.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Contracts
Imports Brinofen.Services.Interfaces.Labour


Namespace Labour

    Public Class LegacyLabourPayProcessor
        Implements ILabourPayLoader

        Public Function GetLabourPay(args As IProcessLabourPayArgs) As LabourPayCollection Implements ILabourPayLoader.GetLabourPay
            ' The cast requires args to be an AnalysisService.ProcessLabourPayArgs; any other
            ' IProcessLabourPayArgs implementation throws InvalidCastException.
            Return AnalysisService.GetLabourPayLegacy(CType(args, AnalysisService.ProcessLabourPayArgs))
        End Function

        Public ReadOnly Property LoadAllEmployees As Boolean Implements ILabourPayLoader.LoadAllEmployees
            Get
                ' This loader always reports False.
                Return False
            End Get
        End Property
    End Class

End Namespace
