' Wraps TransactionFeeData queries over fee totals: weekly transactions for an entity,
' reprocessing a total against a direct-debit total, and remittance export data for a fiscal year
' and month in a short and a Full form. Each call runs inside Try and hands exceptions to the
' "Service Policy" to decide on a rethrow. DataSet methods return Nothing when
' ServicesUtility.DataSetValid rejects the result, and the integer method returns -1 after a
' swallowed error.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionFeeTotalService

#Region "Functions"

    ''' <summary>
    ''' Passes the entity, the fiscal year string and the date range unchanged to the weekly query.
    ''' Callers must handle Nothing for an invalid result.
    ''' </summary>
    Public Shared Function GetTransactionByWeekWithEntity(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.TransactionFeeData.qryRENVATECTransactionFeeTotal_GetTransactionByWeekWithEntity(entityID, fiscalYear, startDate, endDate, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

#End Region

#Region "Subroutines"

    ''' <summary>
    ''' The totals counterpart of TransactionFeeDetailService.ReprocessDirectDebit, taking a fee
    ''' total ID instead of a detail ID. It returns -1 only when an error was swallowed.
    ''' </summary>
    Public Shared Function ReprocessDirectDebit(ByVal transactionFeeTotalID As Long, ByVal directDebitTotalID As Long) As Integer
        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionFeeData.qryRENVATECTransactionFeeTotal_ReprocessDirectDebit(transactionFeeTotalID, directDebitTotalID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return result
    End Function

    ''' <summary>
    ''' Both the fiscal year and the calendar month are taken as strings and passed through without
    ''' parsing. Any format rules are therefore applied by the query, not here.
    ''' </summary>
    Public Shared Function GetRemittByFYMonth(ByVal fiscalYear As String, ByVal calendarMonth As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.TransactionFeeData.qryRENVATECExportData_RemittGetByFYMonth(fiscalYear, calendarMonth, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Takes the same inputs and follows the same Nothing rule as GetRemittByFYMonth, but calls the
    ''' Full variant of the export query.
    ''' </summary>
    Public Shared Function GetRemittByFYMonthFull(ByVal fiscalYear As String, ByVal calendarMonth As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = Brinofen.Data.TransactionFeeData.qryRENVATECExportData_RemittGetByFYMonthFull(fiscalYear, calendarMonth, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

#End Region

End Class
