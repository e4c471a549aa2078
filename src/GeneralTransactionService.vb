' Thin static facade over the transfer, purchase-journal, stocktake and BAS data classes: each
' Shared method forwards its arguments to one data-layer query and returns that query's result.
' Every method wraps the call in the same pattern. It hands any exception to the Enterprise
' Library "Service Policy" and rethrows only when the policy asks for it. Otherwise the exception
' is swallowed and the method returns its starting value, -1 for the integer methods or Nothing
' for the dataset lookup. No state is shared between calls, so they can be made in any order, and
' the transfer methods that accept a SqlTransaction let a caller group several of them under one
' transaction.
Imports Brinofen.Contracts.Accounts.Constants.Transaction.MMSPurchaseJournal.Source
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class GeneralTransactionService

#Region " Transfer "

    ''' <summary>
    ''' Returns the query's integer result unchanged. A -1 here can mean the call threw and the
    ''' policy swallowed the exception, so callers cannot tell that case apart from a query that
    ''' itself returned -1.
    ''' </summary>
    Public Shared Function Transfer_Receive(ByVal id As Long, ByVal user As String, ByVal thedate As DateTime, ByVal storeDateTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim data As Integer = -1

        Try
            ' The transaction defaults to Nothing and is passed through as given. This method
            ' never commits or rolls it back, so the caller owns its lifetime and must finish it
            ' after the call.
            data = TransactionTransferData.qryMMSTransactionTransfer_Receive(id, user, thedate, storeDateTime, transaction)

        Catch ex As Exception
            ' HandleException returns True when the policy says to rethrow. The bare Throw keeps
            ' the original stack trace, while a False result leaves data at -1.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Same pattern as Transfer_Receive, with the extra comment forwarded unchanged to the transfer
    ''' query.
    ''' </summary>
    Public Shared Function Transfer_Transfer(ByVal id As Long, ByVal user As String, ByVal thedate As DateTime, ByVal storeDateTime As DateTime, ByVal comment As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionTransferData.qryMMSTransactionTransfer_Transfer(id, user, thedate, storeDateTime, comment, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Unlike Receive and Transfer, cancel and decline take no business date, only the user and the
    ''' store timestamp.
    ''' </summary>
    Public Shared Function Transfer_Cancel(ByVal id As Long, ByVal user As String, ByVal storeDateTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionTransferData.qryMMSTransactionTransfer_Cancel(id, user, storeDateTime, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    Public Shared Function Transfer_Decline(ByVal id As Long, ByVal user As String, ByVal storeDateTime As DateTime, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionTransferData.qryMMSTransactionTransfer_Decline(id, user, storeDateTime, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' This signature has no SqlTransaction parameter, so the call cannot be enlisted in a caller's
    ''' transaction. The date range and period number are forwarded unchanged, with no check that
    ''' startDate precedes endDate.
    ''' </summary>
    Public Shared Function PurchaseJournal_UpdateTransferInFromItemBalance(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_UpdateTransferInFromItemBalance(entityID, fiscalYear, startDate, endDate, periodNo)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Counterpart of the transfer-in update, with the same arguments and the same -1 fallback when
    ''' the policy swallows an exception.
    ''' </summary>
    Public Shared Function PurchaseJournal_UpdateTransferOutFromItemBalance(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionPurchaseJournalData.qryMMSTransactionPurchaseJournal_UpdateTransferOutFromItemBalance(entityID, fiscalYear, startDate, endDate, periodNo)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Unlike the two purchase-journal updates, it takes no period number, only the entity, fiscal
    ''' year and date range.
    ''' </summary>
    Public Shared Function StocktakeDetail_UpdateFromItemBalance(ByVal entityID As Long, ByVal fiscalYear As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionStocktakeData.qryMMSTransactionStocktakeDetail_UpdateFromItemBalance(entityID, fiscalYear, startDate, endDate)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function


    ''' <summary>
    ''' The three numbered quantities are forwarded alongside the total quantity with no check that
    ''' they add up to it. Quantities travel as Double while the unit cost stays Decimal.
    ''' </summary>
    Public Shared Function TransferDetail_Update(ByVal transactionTransferDetailID As Long, ByVal transferUnitCost As Decimal, ByVal transferQty As Double, ByVal transferQty1 As Double, ByVal transferQty2 As Double, ByVal transferQty3 As Double, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionTransferData.qryMMSTransactionTransferDetail_Update(transactionTransferDetailID, transferUnitCost, transferQty, transferQty1, transferQty2, transferQty3, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    ''' <summary>
    ''' Insert has no transaction parameter, so detail rows added here cannot join a transaction
    ''' passed to the other transfer methods.
    ''' </summary>
    Public Shared Function TransferDetail_Insert(ByVal transactionTransferID As Long, ByVal itemID As Long, ByVal transferQty As Double, ByVal transferCost As Decimal, ByVal transferUnit1 As String, ByVal transferUnit2 As String, ByVal transferUnit3 As String, ByVal transferQty1 As Double, ByVal transferQty2 As Double, ByVal transferQty3 As Double, ByVal transferUnitCost As Decimal, ByVal code As String, ByVal description As String, ByVal vendorID As Long?) As Integer

        Dim data As Integer = -1

        Try
            ' The query takes a plain Long, so a missing vendor is sent as Long.MinValue rather
            ' than as a null. For example, vendorID = Nothing sends -9223372036854775808, while
            ' vendorID = 42 sends 42.
            data = TransactionTransferData.qryMMSTransactionTransferDetail_Insert(transactionTransferID, itemID, transferQty, transferCost, transferUnit1, transferUnit2, transferUnit3, transferQty1, transferQty2, transferQty3, transferUnitCost, code, description, If(vendorID.HasValue, vendorID.Value, Long.MinValue))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

#End Region


#Region " BAS "

    ''' <summary>
    ''' Update's signature has no entity type, owner or period number, so those values can only be
    ''' supplied through this insert.
    ''' </summary>
    Public Shared Function TransactionBAS_Insert(ByVal entityID As Long,
                                                 ByVal entityTypeID As Long,
                                                 ByVal ownerEntityID As Long,
                                                 ByVal fiscalYear As String,
                                                 ByVal startDate As Date,
                                                 ByVal endDate As Date,
                                                 ByVal periodNo As Integer,
                                                 ByVal totalSalesInclGST As Double,
                                                 ByVal gSTFreeSales As Double,
                                                 ByVal taxableSalesInclGST As Double) As Integer

        Dim data As Integer = -1

        Try
            ' The three sales figures are Double and are passed as given, with no check that
            ' GST-free plus taxable sales equals the total.
            data = TransactionBASData.qryMMSTransactionBAS_Insert(entityID,
                                                                  entityTypeID,
                                                                  ownerEntityID,
                                                                  fiscalYear,
                                                                  startDate,
                                                                  endDate,
                                                                  periodNo,
                                                                  totalSalesInclGST,
                                                                  gSTFreeSales,
                                                                  taxableSalesInclGST)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

    Public Shared Function TransactionBAS_Update(ByVal entityID As Long,
                                                 ByVal fiscalYear As String,
                                                 ByVal startDate As Date,
                                                 ByVal endDate As Date,
                                                 ByVal totalSalesInclGST As Double,
                                                 ByVal gSTFreeSales As Double,
                                                 ByVal taxableSalesInclGST As Double) As Integer

        Dim data As Integer = -1

        Try
            data = TransactionBASData.qryMMSTransactionBAS_Update(entityID,
                                                                  fiscalYear,
                                                                  startDate,
                                                                  endDate,
                                                                  totalSalesInclGST,
                                                                  gSTFreeSales,
                                                                  taxableSalesInclGST)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data

    End Function

#End Region

#Region " Get Transfer Detail By Transfer ID"
    ''' <summary>
    ''' Returns Nothing in two cases: when the query threw and the policy swallowed the exception,
    ''' and when ServicesUtility.DataSetValid rejects the result. Callers therefore need to test for
    ''' Nothing before reading tables.
    ''' </summary>
    Public Shared Function GetTransferDetailByTransferID(ByVal id As Long) As DataSet

        Dim dataSet As DataSet = Nothing

        Try

            dataSet = TransactionTransferData.qryMMSTransactionTransferDetail_ListByTransactionTransferID(id)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(dataSet) Then
            Return dataSet
        End If

        Return Nothing
    End Function
#End Region

End Class
