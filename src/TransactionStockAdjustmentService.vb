' Lists stock adjustment totals per store for one entity and date range, in two forms: a
' percentage version and a plain total version. Each query runs inside Try and hands exceptions to
' the "Service Policy", which decides whether to rethrow. Each method returns Nothing when
' ServicesUtility.DataSetValid rejects the DataSet.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionStockAdjustmentService

    ''' <summary>
    ''' Calls the percentage query, whose data-layer name is spelled as shown. The entity and dates
    ''' are passed unchanged.
    ''' </summary>
    Public Shared Function ListTotalAdjustPercentByStore(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.TransactionStockAdjustData.qryRENVATECTransactionSotckAdjust_ListTotalAdjustPercentByStore(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
              Throw
           End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Calls the plain total query with the same filters and follows the same Nothing rule as
    ''' ListTotalAdjustPercentByStore.
    ''' </summary>
    Public Shared Function ListTotalAdjustByStore(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.TransactionStockAdjustData.qryRENVATECTransactionStockAdjustment_ListTotalAdjustByStore(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
               Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

End Class
