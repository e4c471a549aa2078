' Wraps three TransactionFeeData queries on fee detail rows: reprocessing a detail against a
' direct-debit total, listing details for Quicken export, and storing a Quicken invoice number on
' a detail. Each call runs inside Try and hands exceptions to the "Service Policy", which decides
' whether to rethrow. When the error is swallowed, the integer methods return -1 and the listing
' returns Nothing.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports System.Data.SqlClient

Public Class TransactionFeeDetailService

#Region "Subroutines"

    ''' <summary>
    ''' Sends the detail ID and the direct-debit total ID to the reprocess query with no
    ''' transaction. The data layer's integer is returned, or -1 when an exception was swallowed.
    ''' </summary>
    Public Shared Function ReprocessDirectDebit(ByVal transactionFeeDetailID As Long, ByVal directDebitTotalID As Long) As Integer
        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionFeeData.qryRENVATECTransactionFeeDetail_ReprocessDirectDebit(transactionFeeDetailID, directDebitTotalID, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return result
    End Function

#End Region

#Region "Functions"

    ''' <summary>
    ''' The fiscal year is a String, while the range is two Dates. All five filters go straight to
    ''' the query, with no checking here that startDate precedes endDate.
    ''' </summary>
    Public Shared Function ListForQuickenExport(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As Date, ByVal endDate As Date, ByVal feeID As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try

            ds = Brinofen.Data.TransactionFeeData.qryRENVATECTransactionFeeDetail_GetTransactionByWeekFee_ForQuicken(entityID, fiscalYear, startDate, endDate, feeID, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    ''' <summary>
    ''' Stores the invoice number supplied by the caller against one fee detail. The number is not
    ''' generated here.
    ''' </summary>
    Public Shared Function UpdateQuickenExportNumber(ByVal transactionFeeDetailID As Long, ByVal quickenInvoiceNumber As Long) As Integer
        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionFeeData.qryRENVATECTransactionFeeDetail_UpdateQuickenInvoiceNumber(transactionFeeDetailID, quickenInvoiceNumber, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try

        Return result
    End Function


#End Region

End Class
