Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.DataValidation

    Public Interface IDaTransactionSummaryRepository
        ''' <summary>
        ''' start is typed Object, so any value passes through unchecked, while endDate must be a
        ''' Date.
        ''' </summary>
        Function CheckSalesExists(ByVal entityId As Long, ByVal start As Object, ByVal endDate As Date) As Boolean
    End Interface

End Namespace
