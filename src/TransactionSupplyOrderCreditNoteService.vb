' Provides shared service methods for supply-order credit notes and for the invoice and credit
' amounts recorded against an order, each wrapping a data-layer or repository call. Every method
' catches exceptions and passes them to the Enterprise Library ExceptionPolicy under "Service
' Policy", rethrowing only when the policy asks; otherwise the caller gets the method's starting
' value (0, -1 or Nothing). Most methods take an optional SqlTransaction and hand it down, so
' callers can group several writes. UpdateInvoicesAndCredits opens its own transaction and routes
' invoice and credit edits through UpdateInvoices, UpdatePaymentApproval, UpdateCredits and
' UpdateCreditPaymentApproval inside it.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Brinofen.Data.Core.Inventory
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Holds no state; every member is Shared, so calls can be made in any order and share nothing
''' except the transaction a caller passes in.
''' </summary>
Public Class TransactionSupplyOrderCreditNoteService

    ''' <summary>
    ''' Call ListByTransactionNum( iTransaction_num, Nothing ) 
    '''     If it has no rows And TransactionSupplyOrderService.IsOrderReceived( iTransaction_num ) Then Insert
    ''' </summary>
    ''' <remarks>
    ''' Calls:
    ''' TransactionSupplyOrderCreditNoteService.ListByTransactionNum
    ''' TransactionSupplyOrderCreditNoteService.Insert
    ''' TransactionSupplyOrderService.IsOrderReceived 
    ''' </remarks>
    Public Shared Function InsertForReceivedOrderIfNotExist( _
        ByVal iTransaction_num As Long) _
        As Integer

        ' No transaction is passed, so the lookup, the received check and the insert each run on
        ' their own.
        Dim creditNoteDs As DataSet = ListByTransactionNum( iTransaction_num, Nothing )
        ' A Nothing result from ListByTransactionNum means the data set failed the validity check,
        ' and in that case no insert is tried.
        If creditNoteDs IsNot Nothing AndAlso creditNoteDs.Tables( 0 ).Rows.Count = 0 Then
            If TransactionSupplyOrderService.IsOrderReceived( iTransaction_num ) Then
                ' The reason is an empty string, and the new id that Insert returns is discarded.
                Insert( iTransaction_num, "", Nothing )
            End If
        End If
    End Function

    Public Shared Function Insert(ByVal iTransaction_num As Long, _
                            ByVal reason As String, _
                            Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                           ) As Long

        ' lId is passed into the insert call and returned afterwards; if that call does not set
        ' it, or the policy swallows an exception, 0 is returned, the same value
        ' GetCreditNoteIDForSupplyOrder uses to mean "no credit note".
        Dim lId As Long = 0

        Try
            TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_Insert(iTransaction_num, reason, lId, transaction)
        Catch ex As Exception
            ' HandleException returns True when the configured policy wants the exception
            ' rethrown; when it returns False, execution falls through to the return with the
            ' default value.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return lId

    End Function

    Public Shared Function CloneCreditNoteFromSupplyOrder(ByVal id As Long, ByVal newId As Long, ByVal transaction As SqlClient.SqlTransaction) As Long
        Dim lResultId As Long = 0L


        Try
            ' The repository returns its result as an Object; Convert.ToInt64 turns Nothing into 0
            ' but throws on DBNull, and that exception then goes to the policy handler.
            lResultId = Convert.ToInt64(TransactionSupplyOrderRepository.CloneSupplyOrderCreditNote_Scalar(id, newId, transaction))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return lResultId

    End Function

    Public Shared Function CloneCreditNoteDetailFromSupplyOrder(ByVal creditNoteId As Long, ByVal transactionSupplyOrderDetailId As Long, ByVal transactionSupplyOrderCreditNoteDetailId As Long, ByVal transaction As SqlClient.SqlTransaction) As Long
        Dim lResultId As Long = 0L

        Try
            ' Links the detail clone to the cloned credit note header, so
            ' CloneCreditNoteFromSupplyOrder has to run first and its id is passed in as
            ' creditNoteId, usually inside the same transaction.
            lResultId = Convert.ToInt64(TransactionSupplyOrderRepository.CloneSupplyOrderCreditNoteDetail_Scalar(creditNoteId, transactionSupplyOrderDetailId, transactionSupplyOrderCreditNoteDetailId, transaction))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return lResultId

    End Function

    Public Shared Function Update(ByVal transactionSupplyOrderCreditNoteId As Long, _
                                  ByVal iTransaction_num As Long, _
                                  Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                                 ) As Integer

        ' -1 signals to callers that the update never reported a row count, which happens when the
        ' policy swallows an exception.
        Dim iNumRows As Integer = -1

        Try
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_Update(transactionSupplyOrderCreditNoteId, iTransaction_num, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function

    ''' <summary>
    ''' The id parameter is the transaction number of the supply order, not a credit note id.
    ''' </summary>
    Public Shared Function ListByTransactionNum(ByVal id As Long, _
                                                Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                                     ) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ' The named argument sends the transaction to the correct parameter of the data
            ' method.
            ds = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_ListByTransaction_num(id, transaction:=transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Callers get either a data set that ServicesUtility.DataSetValid accepts or Nothing, so
        ' they must check for Nothing before they index Tables(0).
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the invoice rows that match the filters as a DataSet, or Nothing if the result fails
    ''' the validity check or the query fails and the policy does not rethrow.
    ''' </summary>
    Public Shared Function SelectInvoices(ByVal entityId As Long, _
                                      ByVal zoneId As Integer, _
                                      ByVal vendorId As Long, _
                                      ByVal startDate As Date, _
                                      ByVal endDate As Date, _
                                      ByVal invoiceNum As String, _
                                      ByVal consInvoiceNum As String, _
                                      ByVal orderNum As Long, _
                                      ByVal unapprovedForPayment As Integer, _
                                      ByVal type As String, _
                                      ByVal userId As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices(entityId, zoneId, vendorId, startDate, endDate, invoiceNum, consInvoiceNum, orderNum, unapprovedForPayment, type, userId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Uses the same filters as SelectInvoices but materialises the rows into a PurchaseOrderList
    ''' through a data reader.
    ''' </summary>
    Public Shared Function SelectPurchaseOrderInvoices(ByVal entityId As Long,
                                      ByVal zoneId As Integer,
                                      ByVal vendorId As Long,
                                      ByVal startDate As Date,
                                      ByVal endDate As Date,
                                      ByVal invoiceNum As String,
                                      ByVal consInvoiceNum As String,
                                      ByVal orderNum As Long,
                                      ByVal unapprovedForPayment As Integer,
                                      ByVal type As String,
                                      ByVal userId As Long) As PurchaseOrderList

        Dim list As PurchaseOrderList = Nothing

        Try
            ' The reader is disposed at End Using, so the PurchaseOrderList constructor has to
            ' read every row it needs while the reader is still open.
            Using reader = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_SelectInvoices_Reader(entityId, zoneId, vendorId, startDate, endDate, invoiceNum, consInvoiceNum, orderNum, unapprovedForPayment, type, userId)
                list = New PurchaseOrderList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return list

    End Function

#Region " UpdateReason and UpdateInvoices "

    ''' <summary>
    ''' When reference is left out, Nothing is passed on to the data call unchanged.
    ''' </summary>
    Public Shared Function UpdateReason(ByVal transactionSupplyOrderCreditNoteId As Long, _
                                       ByVal reason As String, _
                                       Optional ByVal reference As String = Nothing, _
                                       Optional ByVal transaction As SqlClient.SqlTransaction = Nothing _
                                      ) As Integer

        Dim iNumRows As Integer = -1

        Try
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_UpdateReason(transactionSupplyOrderCreditNoteId, reason, reference, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function

    ''' <summary>
    ''' Writes the invoice amounts, numbers and comment for the order without touching payment
    ''' approval or the reconciliation status rows.
    ''' </summary>
    Public Shared Function UpdateInvoices(ByVal orderNum As Long,
                                      ByVal consInvoiceNum As String,
                                      ByVal invoiceNum As String,
                                      ByVal invoiceAmount As Decimal,
                                      ByVal invoiceTaxamount As Decimal,
                                      ByVal comment As String,
                                      Optional ByVal transaction As SqlTransaction = Nothing
                                     ) As Integer

        Dim iNumRows As Integer = -1

        Try
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_UpdateInvoices(orderNum,
                                                                                                          consInvoiceNum,
                                                                                                          invoiceNum,
                                                                                                          invoiceAmount,
                                                                                                          invoiceTaxamount,
                                                                                                          comment,
                                                                                                          transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function

#End Region

#Region " UpdatePaymentApproval "

    ''' <summary>
    ''' Writes the approval flag and amounts for the order, then brings the first invoice
    ''' reconciliation status row into line with that flag.
    ''' </summary>
    Public Shared Function UpdatePaymentApproval(ByVal orderNum As Long,
                                                 ByVal consInvoiceNum As String,
                                                 ByVal invoiceNum As String,
                                                 ByVal invoiceAmount As Decimal,
                                                 ByVal invoiceTaxAmount As Decimal,
                                                 ByVal comment As String,
                                                 ByVal approvalDate As Date,
                                                 ByVal paymentApproval As Integer,
                                                 ByVal orderInvoiceAmount As Decimal,
                                                 ByVal orderInvoiceAmountTax As Decimal,
                                                 Optional ByVal transaction As SqlTransaction = Nothing
                                                ) As Integer

        Dim iNumRows As Integer = -1

        Try
            ' The amounts written here are orderInvoiceAmount and orderInvoiceAmountTax;
            ' UpdateInvoicesAndCredits sets these to the supply order's stored totals for a parent
            ' order.
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_UpdatePaymentApproval(orderNum,
                                                                                                                        consInvoiceNum,
                                                                                                                        invoiceNum,
                                                                                                                        orderInvoiceAmount,
                                                                                                                        orderInvoiceAmountTax,
                                                                                                                        comment,
                                                                                                                        paymentApproval,
                                                                                                                        transaction)

            'get model and update accordingly
            Dim invoiceReconciliationStatusList As InvoiceReconciliationStatusList = InvoiceReconciliationStatusService.SelectByTransactionNo(orderNum, transaction)
            ' A paymentApproval of 1 maps to SubmittedForPayment, and any other value, such as 0
            ' or 2, maps to UnapprovedForPayment.
            Dim requiredStatus As InvoiceReconciliationStatus.StatusType = If(paymentApproval = 1, _
                                                                              InvoiceReconciliationStatus.StatusType.SubmittedForPayment, _
                                                                              InvoiceReconciliationStatus.StatusType.UnapprovedForPayment)

            ' Only the first status row is checked. If no row exists, or it already has the
            ' required status, nothing more is written. For example, approval 1 with a row in
            ' UnapprovedForPayment moves it to SubmittedForPayment, while approval 0 on a row
            ' already unapproved changes nothing.
            If invoiceReconciliationStatusList.Count > 0 AndAlso invoiceReconciliationStatusList(0).Status <> requiredStatus Then
                ' The approval date is kept only on submission; unapproving resets it to the
                ' DATETIME_NULL sentinel.
                invoiceReconciliationStatusList(0).PaymentApprovalDate = If(paymentApproval = 1, approvalDate, MxConstants.DATETIME_NULL)
                invoiceReconciliationStatusList(0).Status = requiredStatus
                ' The row counts from the status update and the reconciliation update are added to
                ' the count from the first call, so a full sync returns n + a + b.
                iNumRows += InvoiceReconciliationStatusService.Update(invoiceReconciliationStatusList(0), transaction)
                iNumRows += InvoiceReconciliationService.UpdateStatus(invoiceReconciliationStatusList(0).InvoiceReconciliationID, invoiceReconciliationStatusList(0).Status, transaction)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function

    ''' <summary>
    ''' Treats the credit note id as a number, unlike the invoice paths, which identify the invoice
    ''' by invoiceNum.
    ''' </summary>
    Public Shared Function UpdateCredits(ByVal orderNum As Long,
                                        ByVal consInvoiceNum As String,
                                        ByVal creditNoteId As Long,
                                        ByVal invoiceAmount As Decimal,
                                        ByVal invoiceTaxAmount As Decimal,
                                        ByVal comment As String,
                                        Optional ByVal transaction As SqlTransaction = Nothing
                                       ) As Integer

        Dim iNumRows As Integer = -1

        Try
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_UpdateCredits(orderNum,
                                                                                                          consInvoiceNum,
                                                                                                          creditNoteId,
                                                                                                          invoiceAmount,
                                                                                                          invoiceTaxAmount,
                                                                                                          comment,
                                                                                                          transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function

    ''' <summary>
    ''' Works like UpdateCredits but also writes paymentApproval; it does not sync the
    ''' reconciliation status rows the way UpdatePaymentApproval does.
    ''' </summary>
    Public Shared Function UpdateCreditPaymentApproval(ByVal orderNum As Long,
                                                      ByVal consInvoiceNum As String,
                                                      ByVal creditNoteId As Long,
                                                      ByVal invoiceAmount As Decimal,
                                                      ByVal invoiceTaxAmount As Decimal,
                                                      ByVal comment As String,
                                                      ByVal paymentApproval As Integer,
                                                      Optional ByVal transaction As SqlTransaction = Nothing
                                                     ) As Integer

        Dim iNumRows As Integer = -1

        Try
            iNumRows = TransactionSupplyOrderCreditNoteData.qryRENVATECTransactionSupplyOrderCreditNote_UpdateCreditPaymentApproval(orderNum,
                                                                                                                        consInvoiceNum,
                                                                                                                        creditNoteId,
                                                                                                                        invoiceAmount,
                                                                                                                        invoiceTaxAmount,
                                                                                                                        comment,
                                                                                                                        paymentApproval,
                                                                                                                        transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return iNumRows

    End Function


#End Region

    ''' <summary>
    ''' Every write below shares one transaction, so either all the invoice, reconciliation and
    ''' credit changes are committed together or none are.
    ''' </summary>
    Public Shared Sub UpdateInvoicesAndCredits(ByVal orderNum As Long, _
                                                ByVal consInvNum As String, _
                                                ByVal invoiceNum As String, _
                                                ByVal invoiceAmount As Decimal, _
                                                ByVal invoiceTaxAmount As Decimal, _
                                                ByVal creditAmount As Decimal, _
                                                ByVal comment As String, _
                                                ByVal approved As Integer, _
                                                ByVal approvalDate As Date, _
                                                ByVal type As String, _
                                                ByVal authorise As Boolean, _
                                                ByVal expectedAmountGross As Decimal, _
                                                ByVal expectedAmountTax As Decimal, _
                                                ByVal isParent As Boolean, _
                                                ByVal isCombined As Boolean)
        ' ReadCommitted keeps the reads made inside the transaction from seeing uncommitted
        ' changes from other sessions.
        Dim transaction As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

        Try
            ' type is compared exactly and case-sensitively; a value other than "Invoice" or
            ' "Credit" writes nothing, but the empty transaction is still committed.
            If type = "Invoice" Then
                Dim orderInvoiceAmount As Decimal = invoiceAmount
                Dim orderInvoiceAmountTax As Decimal = invoiceTaxAmount

                ' For a parent order, the amounts sent on to UpdatePaymentApproval or
                ' UpdateInvoices are the supply order's stored totals instead of the amounts
                ' entered; the reconciliation record still takes the entered amounts.
                If isParent Then
                    Dim supplyOrder As TransactionSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(orderNum)

                    If Not supplyOrder Is Nothing Then
                        orderInvoiceAmount = supplyOrder.InvoiceAmount
                        orderInvoiceAmountTax = supplyOrder.InvoiceTaxAmount
                    End If
                End If

                Dim purchaseOrder As PurchaseOrder = PurchaseOrderService.SelectByOrderNumber(orderNum, transaction)

                ' With a zero amount and no authorisation, the reconciliation mapping is removed
                ' and the invoice is zeroed. Control then still reaches the Else at the end, so
                ' UpdateInvoices runs a second time with orderInvoiceAmount and the composed
                ' comment. For a non-parent order that is 0 again; for a parent order it is the
                ' supply order totals.
                If invoiceAmount = 0D AndAlso Not authorise Then
                    InvoiceReconciliationStatusService.RemoveMapping(orderNum, isCombined, transaction)
                    UpdateInvoices(orderNum, consInvNum, invoiceNum, 0D, 0D, comment, transaction)
                Else
                    Dim invoiceReconciliationStatusList As InvoiceReconciliationStatusList = InvoiceReconciliationStatusService.SelectByTransactionNo(orderNum, transaction)
                    Dim invoiceReconciliation As Invoice

                    ' When no status row exists, a reconciliation record is created or reused, and
                    ' a new status row then links it to the order.
                    If invoiceReconciliationStatusList.Count = 0 Then
                        ' Net is derived as gross minus tax, so an invoiceAmount of 120 with
                        ' invoiceTaxAmount of 20 gives a net of 100. Vendor and entity details
                        ' come from the purchase order, which must have been found.
                        invoiceReconciliation = New Invoice(Long.MinValue, approvalDate, orderNum, consInvNum, invoiceNum, Nothing, purchaseOrder.VendorID, purchaseOrder.EntityID, Nothing, invoiceAmount - invoiceTaxAmount, invoiceTaxAmount, invoiceAmount, InvoiceReconciliationStatus.StatusType.UnapprovedForPayment, comment, approvalDate, False, DateTime.Now, Long.MinValue, Nothing, Nothing, purchaseOrder.VendorName, purchaseOrder.EntityName, Decimal.MinValue, Nothing, expectedAmountGross, expectedAmountTax, Long.MinValue, isParent)
                        invoiceReconciliation.InvoiceComments = comment

                        'check if invoice already exists 
                        Dim existinginvoiceReconciliation As Invoice = InvoiceReconciliationService.SelectByOrderNumber(orderNum, transaction)

                        ' A reconciliation record can exist for the order without a status row; in
                        ' that case it is updated and reused instead of inserting a duplicate.
                        If existinginvoiceReconciliation Is Nothing Then
                            InvoiceReconciliationService.InsertWithTransation(invoiceReconciliation, transaction)
                        Else
                            existinginvoiceReconciliation.ConsolidatedInvoiceNumber = consInvNum
                            existinginvoiceReconciliation.InvoiceComments = comment
                            existinginvoiceReconciliation.TotalAmountGross = invoiceAmount
                            existinginvoiceReconciliation.TotalAmountTax = invoiceTaxAmount
                            existinginvoiceReconciliation.TotalAmountNet = invoiceAmount - invoiceTaxAmount
                            existinginvoiceReconciliation.IsParent = isParent
                            existinginvoiceReconciliation.ExpectedAmountGross = expectedAmountGross
                            existinginvoiceReconciliation.ExpectedAmountTax = expectedAmountTax
                            InvoiceReconciliationService.Update(existinginvoiceReconciliation, transaction)
                            invoiceReconciliation = existinginvoiceReconciliation
                        End If

                        ' The new status row starts as UnapprovedForPayment with a null approval
                        ' date. If authorise is set, UpdatePaymentApproval below can then move it
                        ' to SubmittedForPayment inside the same transaction.
                        InvoiceReconciliationStatusService.Insert(New InvoiceReconciliationStatus(Long.MinValue, purchaseOrder.OrderNumber, invoiceReconciliation.InvoiceReconciliationID, InvoiceReconciliationStatus.StatusType.UnapprovedForPayment, DateTime.Now, MxConstants.DATETIME_NULL), transaction)
                    Else
                        'check if invoice has alreadybeen inserted then just update it 
                        invoiceReconciliation = InvoiceReconciliationService.SelectByInvoiceReconciliationID(invoiceReconciliationStatusList(0).InvoiceReconciliationID, transaction)
                        invoiceReconciliation.ConsolidatedInvoiceNumber = consInvNum
                        invoiceReconciliation.InvoiceComments = comment
                        invoiceReconciliation.TotalAmountGross = invoiceAmount
                        invoiceReconciliation.TotalAmountTax = invoiceTaxAmount
                        invoiceReconciliation.TotalAmountNet = invoiceAmount - invoiceTaxAmount
                        invoiceReconciliation.ExpectedAmountGross = expectedAmountGross
                        invoiceReconciliation.ExpectedAmountTax = expectedAmountTax
                        invoiceReconciliation.IsParent = isParent

                        ' The invoice date is filled from approvalDate only while it still holds
                        ' the DATETIME_NULL sentinel, so a date set earlier is kept.
                        invoiceReconciliation.InvoiceDate = If(invoiceReconciliation.InvoiceDate = MxConstants.DATETIME_NULL, _
                                                               approvalDate, _
                                                               invoiceReconciliation.InvoiceDate)

                        InvoiceReconciliationService.Update(invoiceReconciliation, transaction)
                    End If
                End If

                ' When authorising, the entered amounts go in as invoiceAmount and
                ' invoiceTaxAmount, but UpdatePaymentApproval writes orderInvoiceAmount and
                ' orderInvoiceAmountTax. approved is passed on as the paymentApproval flag.
                If authorise Then
                    UpdatePaymentApproval(orderNum, consInvNum, invoiceNum, _
                                        invoiceAmount, invoiceTaxAmount, _
                                         String.Format("{0}{1}", If(String.IsNullOrEmpty(purchaseOrder.Comment), "", purchaseOrder.Comment + " : "), If(String.IsNullOrEmpty(comment), "", comment + " : ")), _
                                         approvalDate, approved, orderInvoiceAmount, orderInvoiceAmountTax, transaction)
                Else
                    UpdateInvoices(orderNum, consInvNum, invoiceNum, _
                                  orderInvoiceAmount, orderInvoiceAmountTax, _
                                  String.Format("{0}{1}", If(String.IsNullOrEmpty(purchaseOrder.Comment), "", purchaseOrder.Comment + " : "), If(String.IsNullOrEmpty(comment), "", comment + " : ")), transaction)

                End If

            ElseIf type = "Credit" Then
                If authorise Then
                    ' For credits, invoiceNum carries the credit note id; CLng throws on
                    ' non-numeric text, which rolls back the whole transaction.
                    UpdateCreditPaymentApproval(orderNum, consInvNum, CLng(invoiceNum), invoiceAmount, invoiceTaxAmount, comment, approved, transaction)
                Else
                    UpdateCredits(orderNum, consInvNum, CLng(invoiceNum), invoiceAmount, invoiceTaxAmount, comment, transaction)
                End If
            End If
            ' The commit is reached only if no call above threw; any exception goes to the
            ' rollback before the policy decides whether to rethrow.
            DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

    End Sub

    ''' <summary>
    ''' Call GetCreditNoteIDForSupplyOrder( id, transaction)
    ''' if CreditNoteId = 0 Then Insert( id, reason, transaction)
    ''' Return CreditNoteId
    ''' </summary>
    ''' <remarks>
    ''' Calls:
    ''' GetCreditNoteIDForSupplyOrder
    ''' Insert
    ''' </remarks>
    Public Shared Function GetAddCreditNoteID( ByVal id As Long,
                                              ByVal reason As String,
                                              Optional transaction As SqlClient.SqlTransaction = Nothing) As Long

        ' The result is either the existing credit note id or the id that Insert returns, which is
        ' 0 if the insert did not yield an id.
        Dim lCreditNoteID As Long

        ' The same transaction is used for the lookup and the insert, so a caller holding a
        ' transaction sees a credit note it inserted earlier in that transaction.
        lCreditNoteID = GetCreditNoteIDForSupplyOrder(id, transaction)

        If lCreditNoteID = 0 Then
            lCreditNoteID = Insert(id, reason, transaction)
        End If
        Return lCreditNoteID
    End Function

    ''' <summary>
    ''' CreditNoteID = Zero
    ''' SupplyOrderCreditNoteDs = ListByTransactionNum( id, transaction)
    ''' If DsHasRows (SupplyOrderCreditNoteDs) Then TryGetValueFromRow(FirstRow, TransactionSupplyOrderCreditNoteID,  0)
    ''' Return CreditNoteID
    ''' </summary>
    ''' <remarks>
    ''' Calls:
    ''' TransactionSupplyOrderCreditNoteService.ListByTransactionNum
    ''' ServicesUtility.DataSetHasRows
    ''' ServicesUtility.GetFirstRow
    ''' MxDataUtility.TryGetValueFromRow
    ''' </remarks>
    Public Shared Function GetCreditNoteIDForSupplyOrder(ByVal id As Long, _
                                     Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long
        ' 0 is returned when the supply order has no credit note rows, and GetAddCreditNoteID
        ' relies on this to decide when to insert.
        Dim lCreditNoteId As Long = 0L
        Dim creditNoteDs = TransactionSupplyOrderCreditNoteService.ListByTransactionNum(id, transaction)

        If ServicesUtility.DataSetHasRows(creditNoteDs) Then
            ' Only the first row is read, so if several credit notes exist for one order,
            ' whichever row the query returns first wins; 0 is used when the value cannot be read
            ' from that row.
            lCreditNoteId = MxDataUtility.TryGetValueFromRow(Of Long)(ServicesUtility.GetFirstRow(creditNoteDs), "TransactionSupplyOrderCreditNoteID", 0L)
        End If

        Return lCreditNoteId

    End Function

End Class
