' Forwards weekly transaction-sales work to TransactionSalesData: adding to one sales category,
' inserting POS category rows for a week, updating category totals, and reading, inserting and
' updating the week's general sales record. Each method passes its arguments straight to one data
' call and sends any exception through the Enterprise Library "Service Policy". The exception is
' rethrown only when the policy returns True; otherwise it is swallowed and the method returns its
' fallback value. The three category methods need a caller-supplied SqlTransaction, while the
' general-sales methods make it optional.
Imports System.Data
Imports System.Data.SqlClient
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

Public Class TransactionSalesService

#Region "Transaction Sales"


    ''' <summary>
    ''' Forwards the category, quantity and both GST amounts for the entity's date range to the
    ''' increment query and returns that query's integer result.
    ''' </summary>
    Public Shared Function IncrementCategorySales(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date,
                                                  ByVal itemSalesCategoryId As Integer, ByVal quantity As Double, ByVal sales_Incl_GST As Double,
                                                  ByVal sales_Excl_GST As Double, ByVal transaction As SqlTransaction) As Integer
        ' This stays -1 when the data call throws and the policy swallows the exception.
        Dim ret As Integer = -1


        Try
            ret = Data.TransactionSalesData.qryRENVATECTransactionSales_IncrementSales(entityID, fiscalYear, startDate, endDate, itemSalesCategoryId, quantity, sales_Incl_GST, sales_Excl_GST, transaction)
        Catch exception As Exception
            ' HandleException returns True when the policy wants the exception rethrown. Throw
            ' without an argument keeps the original stack trace, and a False result lets
            ' execution continue to the fallback return.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Passes the period number and GST rate for the week to the POS insert query and returns its
    ''' integer result, or -1 after a swallowed exception.
    ''' </summary>
    Public Shared Function InsertCategoriesForWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer, ByVal gSTRate As Double, ByVal transaction As SqlTransaction) As Integer
        Dim ret As Integer = -1


        Try
            ret = Data.TransactionSalesData.qryRENVATECTransactionSales_Insert_POS(entityID, fiscalYear, startDate, endDate, periodNo, gSTRate, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' All of the totals work happens in the data call. The integer it returns is passed back
    ''' unchanged.
    ''' </summary>
    Public Shared Function UpdateCategoryTotals(ByVal entityId As Integer, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date,
                                                ByVal periodNo As Integer, ByVal transaction As SqlTransaction) As Integer
        Dim ret As Integer = -1


        Try
            ret = Data.TransactionSalesData.qryRENVATECTransactionSales_UpdateTotals(entityId, fiscalYear, startDate, endDate, periodNo, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Returns Nothing instead of the DataSet whenever ServicesUtility.DataSetValid rejects it, so
    ''' callers must test for Nothing before reading "table0". After a swallowed exception, ds is
    ''' still Nothing when it reaches that check.
    ''' </summary>
    Public Shared Function GetSalesGeneralTransactionsByWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim retDataSet As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.TransactionSalesData.qryRENVATECTransactionSalesGeneral_GetTransactionByWeek(entityID, fiscalYear, startDate, endDate, "table0", Nothing, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) = True Then
            retDataSet = ds
        Else
            retDataSet = Nothing
        End If

        Return retDataSet
    End Function


    ''' <summary>
    ''' Writes the waste, discounts, compliments and free amounts to one existing general sales row,
    ''' identified by its ID.
    ''' </summary>
    Public Shared Function SalesGeneralUpdateFromPos(ByVal transactionSalesGeneralID As Long, ByVal waste As Double, ByVal discounts As Double, ByVal compliments As Double, ByVal free As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim ret As Integer = -1


        Try
            ret = Data.TransactionSalesData.qryRENVATECTransactionSalesGeneral_UpdateFromPOS(transactionSalesGeneralID, waste, discounts, compliments, free, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
        Return ret

    End Function
    ''' <summary>
    ''' The scalar is returned from inside the Try. If the policy swallows an exception, control
    ''' falls off the end and VB returns the default Long, 0, so here the fallback is 0 rather than
    ''' -1.
    ''' </summary>
    Public Shared Function SalesGeneralInsertPOS(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer, ByVal entityTypeID As Long, ByVal ownerEntityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Long

        Try
            Return Data.TransactionSalesData.qryRENVATECTransactionSalesGeneral_Insert_POS_Scalar(entityID, fiscalYear, startDate, endDate, periodNo, entityTypeID, ownerEntityID, transaction)
        Catch exception As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(exception, "Service Policy") = True Then
                Throw
            End If
        End Try
    End Function
#End Region

End Class
