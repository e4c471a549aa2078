' Wraps TransactionHOBillingData queries for billing periods: inserting a period, listing a fiscal
' year period in two query variants, and setting an invoice status. Each call runs inside Try and
' hands exceptions to the "Service Policy", which decides whether they are rethrown. When an error
' is swallowed, the integer methods return -1 and the listings return Nothing, as they also do
' when ServicesUtility.DataSetValid rejects the result.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionHOBillingService

#Region "Functions"

    ''' <summary>
    ''' Passes the fiscal year, date range and period number to the insert query with no
    ''' transaction. Nothing here checks that the dates lie inside the period.
    ''' </summary>
    Public Shared Function Insert(ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal periodNo As Integer) As Integer
        Dim ret As Integer = -1
        Try

            ret = Brinofen.Data.TransactionHOBillingData.qryRENVATECTransactionHOBilling_Insert(fiscalYear, startDate, endDate, periodNo, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' The parameter is written [select] because Select is a Visual Basic keyword. Its value is
    ''' passed unchanged to the query, whose name carries an _Insert_ prefix.
    ''' </summary>
    Public Shared Function ListByFiscalYearPeriodNo(ByVal fiscalYear As String, ByVal periodNo As Integer, ByVal [select] As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.TransactionHOBillingData.qryRENVATECTransactionHOBilling_Insert_ListByFiscalYearPeriodNo(fiscalYear, periodNo, [select], "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the _New query variant, which takes only the fiscal year and period number and no
    ''' select argument.
    ''' </summary>
    Public Shared Function ListByFiscalYearPeriodNo_New(ByVal fiscalYear As String, ByVal periodNo As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.TransactionHOBillingData.qryRENVATECTransactionHOBilling_ListByFiscalYearPeriodNo_New(fiscalYear, periodNo, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the status value on one billing record by id. Returns the data layer's integer, or -1
    ''' if the error was swallowed.
    ''' </summary>
    Public Shared Function UpdateInvoiceStatus(ByVal id As Long, ByVal status As Integer) As Integer
        Dim ret As Integer = -1
        Try
            ret = Brinofen.Data.TransactionHOBillingData.qryRENVATECTransactionHOBilling_UpdateInvoiceStatus(id, status, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return ret
    End Function

#End Region

End Class
