' Wraps the credit note detail data calls for supply orders: inserting, updating, deleting and
' listing detail rows. Exceptions go through the "Service Policy" exception policy and are
' rethrown only when the policy asks for it; otherwise the method returns its default value (-1,
' Nothing or 0). The Integer listing overload sorts its rows by the linked sales order's custom
' sort, or else by a vendor and entity sort. DeleteOrReverseCreditNoteDetail combines reads,
' inventory reversals and a delete under one RepeatableRead transaction when invoice credit
' reversal is enabled for the entity. Optional SqlTransaction parameters let callers enlist single
' writes in a wider transaction.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Ordering.Services.Interfaces
''' <summary>
''' Every member is Shared and the class keeps no state, so the methods can be called in any order.
''' </summary>
Public Class TransactionSupplyOrderCreditNoteDetailService


#Region " Service References "

    ''' <summary>
    ''' Resolved from the IoC container on every access rather than held in a field.
    ''' </summary>
    Private Shared ReadOnly Property TransactionReceiveLogService() As ITransactionReceiveLogService
        Get
            Return IoC.Resolve(Of ITransactionReceiveLogService)()
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The result is whatever the data call returns, or -1 if the policy swallows an exception. The
    ''' transaction is passed through so the insert can join a caller's work.
    ''' </summary>
    Public Shared Function Insert(ByVal transactionSupplyOrderDetailID As Long, ByVal creditQty As Double, ByVal transactionSupplyOrderCreditNoteID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim retVal As Integer = -1

        Try
            retVal = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_Insert(transactionSupplyOrderDetailID, creditQty, transactionSupplyOrderCreditNoteID, transaction)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Narrows orderNum with CInt, which throws OverflowException outside the Integer range; that
    ''' error also goes through the policy. Unlike the Integer overload, this one returns rows
    ''' unsorted.
    ''' </summary>
    Public Shared Function ListOrderCreditDetails(ByVal orderNum As Long, ByVal transaction As SqlTransaction) As TransactionSupplyOrderCreditNoteDetailList
        Dim list As TransactionSupplyOrderCreditNoteDetailList = Nothing

        Try
            Using reader As IDataReader = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_ListOrderCreditDetails_Reader(CInt(orderNum), transaction)

                list = New TransactionSupplyOrderCreditNoteDetailList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return list
    End Function


    ''' <summary>
    ''' Public call to list the transaction supply order credit note detail 
    ''' for a transaction supply order (credit note)
    ''' </summary>
    Public Shared Function ListOrderCreditDetails(ByVal orderNum As Integer, _
                                                  ByVal vendorID As Long, _
                                                  ByVal entityID As Long) As TransactionSupplyOrderCreditNoteDetailList

        Dim TransactionSupplyOrderCreditNoteDetailList As TransactionSupplyOrderCreditNoteDetailList = Nothing

        Try
            Using reader As IDataReader = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_ListOrderCreditDetails_Reader(orderNum)
                TransactionSupplyOrderCreditNoteDetailList = New TransactionSupplyOrderCreditNoteDetailList(reader)

                ' Sorting is skipped for empty or single-row lists, which also spares the sales
                ' order lookup.
                If Not TransactionSupplyOrderCreditNoteDetailList Is Nothing AndAlso _
                   TransactionSupplyOrderCreditNoteDetailList.Count > 1 Then
                    ' The sales order tied to this supply order decides whether a customer-chosen
                    ' sort applies; a CustomSortByField of 0 means none.
                    Dim o As TransactionSalesOrder = TransactionSalesOrderService.GetByTransactionSupplyOrderID(orderNum)
                    If Not o Is Nothing AndAlso o.CustomSortByField <> 0 Then
                        ' The enum value's name is used as the property to sort by, with the
                        ' stored direction cast to SortDirection and "Description" passed as a
                        ' further argument.
                        SortOrderService.SortListByProperty(Of TransactionSupplyOrderCreditNoteDetail) _
                            (TransactionSupplyOrderCreditNoteDetailList, _
                             CType(o.CustomSortByField, SortOrderList.SortColumn).ToString, _
                             CType(o.CustomerSortDirection, SortOrderService.SortDirection), "Description")
                    Else
                        ' Falls back to the vendor and entity based ordering when there is no
                        ' custom sort.
                        SortOrderService.SortEntityBaseList(Of TransactionSupplyOrderCreditNoteDetail) _
                            (TransactionSupplyOrderCreditNoteDetailList, vendorID, entityID)

                    End If
                End If
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return TransactionSupplyOrderCreditNoteDetailList
    End Function


    ''' <summary>
    ''' Returns Nothing both when the query fails and the policy swallows the error, and when
    ''' ServicesUtility.DataSetValid rejects the result. Callers therefore need only one Nothing
    ''' check.
    ''' </summary>
    Public Shared Function ListItemsWithoutCreditNote(ByVal orderNum As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Dim retDs As DataSet = Nothing

        Try
            ds = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_ListItemsWithoutCreditNote(orderNum)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            retDs = ds
        Else
            retDs = Nothing
        End If

        Return retDs
    End Function


    ''' <summary>
    ''' Keyed by detail ID, credit note ID and transaction number, and writes both credit and
    ''' invoice quantities. No transaction is passed, so the update runs on its own.
    ''' </summary>
    Public Shared Function UpdateCreditNoteDetail(ByVal transactionSupplyOrderCreditNoteDetail As TransactionSupplyOrderCreditNoteDetail) As Integer
        Dim retVal As Integer = -1

        Try
            With transactionSupplyOrderCreditNoteDetail

                retVal = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_UpdateCreditAndInvoice(.TransactionSupplyOrderCreditNoteDetailID, .TransactionSupplyOrderCreditNoteID, .iTransaction_num, .creditQty, .invoiceQty)
            End With
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Same insert as the overload below, but without a caller transaction.
    ''' </summary>
    Public Shared Function InsertCreditNoteDetail(ByVal transactionSupplyOrderCreditNoteDetail As TransactionSupplyOrderCreditNoteDetail) As Integer
        Dim retVal As Integer = -1

        Try
            With transactionSupplyOrderCreditNoteDetail

                retVal = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_InsertCreditAndInvoice(.TransactionSupplyOrderDetailID, .creditQty, .invoiceQty, .TransactionSupplyOrderCreditNoteID, .iTransaction_num)
            End With
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Used where the insert must commit or roll back together with the caller's other work.
    ''' </summary>
    Public Shared Function InsertCreditNoteDetail(ByVal transactionSupplyOrderCreditNoteDetail As TransactionSupplyOrderCreditNoteDetail, _
                                                  ByVal transaction As SqlTransaction) As Integer
        Dim retVal As Integer = -1

        Try
            With transactionSupplyOrderCreditNoteDetail

                retVal = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_InsertCreditAndInvoice(.TransactionSupplyOrderDetailID, .creditQty, .invoiceQty, .TransactionSupplyOrderCreditNoteID, .iTransaction_num, transaction)
            End With
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Returns -1 if the delete throws and the policy does not rethrow.
    ''' DeleteOrReverseCreditNoteDetail relies on that value to detect failure.
    ''' </summary>
    Public Shared Function DeleteCreditNoteDetail( _
                                                    ByVal transactionSupplyOrderCreditNoteDetail As TransactionSupplyOrderCreditNoteDetail, _
                                                    Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim retVal As Integer = -1
        Try
            With transactionSupplyOrderCreditNoteDetail
                retVal = TransactionSupplyOrderCreditNoteDetailData.qryMMSTransactionSupplyOrderCreditNoteDetail_Delete( _
                    .TransactionSupplyOrderCreditNoteDetailID, .TransactionSupplyOrderCreditNoteID, _
                    .iTransaction_num, transaction)
            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retVal
    End Function


    ''' <summary>
    ''' Returns 1 when the reversal path commits and 0 if it fails without a rethrow. The plain path
    ''' returns the delete's own result, which can be -1.
    ''' </summary>
    Public Shared Function DeleteOrReverseCreditNoteDetail(ByVal transactionSupplyOrderCreditNoteDetail As TransactionSupplyOrderCreditNoteDetail) As Integer
        Dim returnValue As Integer = 0
        ' Loaded outside any transaction. Its EntityID selects the configuration setting and its
        ' ID selects the return logs.
        Dim supplyOrderDetail As TransactionSupplyOrderDetail = TransactionSupplyOrderDetailService.ListByID_Reader(transactionSupplyOrderCreditNoteDetail.TransactionSupplyOrderDetailID, Nothing)
        Dim returnLogs As IEnumerable(Of TransactionReceiveLog)

        If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.AllowInvoiceCreditReversal, supplyOrderDetail.EntityID) Then
            ' The return logs are read before the transaction begins.
            returnLogs = TransactionReceiveLogService.ListReturnForReverse(supplyOrderDetail.TransactionSupplyOrderDetailID)

            ' RepeatableRead keeps rows read inside the transaction locked until commit or
            ' rollback.
            Dim trans As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
            Try
                ' remainingQty is the credit still to be reversed. quantityToDeduct is reassigned
                ' on every log that is used.
                Dim remainingQty As Double = transactionSupplyOrderCreditNoteDetail.creditQty
                Dim quantityToDeduct As Double = transactionSupplyOrderCreditNoteDetail.creditQty
                'For each applicable return log, deduct up to (but not exceeding) the purchaseAmt.
                For Each returnLog As TransactionReceiveLog In returnLogs
                    If remainingQty > 0 Then
                        'Deduct up to the remaining QTY.
                        If remainingQty > -returnLog.PurchaseAmt Then
                            quantityToDeduct = -returnLog.PurchaseAmt
                        Else
                            quantityToDeduct = remainingQty
                        End If

                        'Avoid rounding by not doing remainingQty += quantityToDeduct.
                        remainingQty = remainingQty - quantityToDeduct

                        ' Each reversal uses the supply order detail's unit price, the log's
                        ' ApplyDate and the current or system user's name, all on the shared
                        ' transaction.
                        InventoryProcessing.ProcessCreditNoteReverse(supplyOrderDetail.EntityID, _
                                                            supplyOrderDetail.TransactionSupplyOrderDetailID, _
                                                            quantityToDeduct, _
                                                            supplyOrderDetail.mUnitPrice_amt, _
                                                            returnLog.ApplyDate, _
                                                            MxProfile.CurrentOrSystemUser.FullName, _
                                                            trans)
                    End If
                Next

                'DeleteCreditNoteDetail should be run no matter what, because of InvoiceTransactionSupplyOrderDetailClass.qryMMSTransactionSupplyOrderCreditNoteDetail_Delete
                If DeleteCreditNoteDetail(transactionSupplyOrderCreditNoteDetail, trans) = -1 Then
                    ' -1 comes back only when the delete's exception was swallowed by the policy.
                    ' Throwing here makes the catch roll back the reversals already done.
                    Throw New ApplicationException("The credit note detail could not be deleted.")
                End If
                ' Commit happens only after every reversal and the delete have succeeded.
                DataUtility.CommitTransaction(trans)
                returnValue = 1
            Catch ex As Exception
                ' Any failure rolls back both the reversals and the delete. The exception goes
                ' through the policy; if it is not rethrown, the caller sees a return value of 0.
                DataUtility.RollbackTransaction(trans)
                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try
        Else
            ' Without the reversal setting, no inventory is touched and no transaction is used.
            returnValue = DeleteCreditNoteDetail(transactionSupplyOrderCreditNoteDetail)
        End If

        Return returnValue
    End Function
End Class
