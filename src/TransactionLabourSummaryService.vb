' Recalculates a labour summary through the TransactionLabourData update query. It returns the
' data layer's integer, or -1 when the "Service Policy" swallows an exception.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionLabourSummaryService

    ''' <summary>
    ''' All five keys (entity, fiscal year, period, employee and labour type) go to the update
    ''' query, with no transaction.
    ''' </summary>
    Public Shared Function RecalculateSummary(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal employeeID As Long, ByVal labourTypeID As Long) As Integer
        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionLabourData.qryRENVATECTransactionLabour_Update_ByDetails(entityID, fiscalYear, periodNo, employeeID, labourTypeID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return result
    End Function

End Class
