' Service wrappers for invoice reconciliation headers: insert with line items, update, delete,
' status and match changes, selects, and audit logging. Insert opens a transaction, writes the
' header, then writes each detail row stamped with the header's ID, commits, and only then writes
' the creation audit entry. The public InsertWithTransation leaves the commit to its caller and
' audits inside the header insert instead. MatchPurchaseOrder refuses an order that already has
' status rows, then updates credit note invoices, marks the invoice matched and inserts a status
' row in one transaction. Most methods pass exceptions to "Service Policy" and return -1, Nothing
' or 0 when it does not rethrow.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.InvoiceReconciliationData

''' <summary>
''' Deprecated. Please use Brinofen.Ordering.Services.InvoiceReconciliationService moving forward.
''' </summary>
<Obsolete("This class has been deprecated. Please use Brinofen.Ordering.Services.InvoiceReconciliationService moving forward.")>
Public Class InvoiceReconciliationService

#Region "CRUD"
    ''' <summary>
    ''' The caller owns commit and rollback here. Because auditCreation is True, the creation audit
    ''' entry is written during the header insert, before the caller commits.
    ''' </summary>
    Public Shared Function InsertWithTransation(invoiceReconciliation As Invoice, transaction As SqlClient.SqlTransaction) As Integer
        Return InsertWithTransation(invoiceReconciliation, transaction, True)
    End Function

    ''' <summary>
    ''' Insert passes False for auditCreation: it writes the creation entry itself after its commit.
    ''' </summary>
    Private Shared Function InsertWithTransation(invoiceReconciliation As Invoice, transaction As SqlClient.SqlTransaction, auditCreation As Boolean) As Integer
        ' The result adds the header count to each detail count. For example, one header and three
        ' detail rows give 1 + 1 + 1 + 1 = 4. A detail insert whose exception is swallowed adds -1
        ' to the total.
        Dim RecordsAffected As Integer = -1
        RecordsAffected = InvoiceReconciliationService.InsertHeader(invoiceReconciliation, auditCreation, transaction)
        For Each reconciliationDetail As Brinofen.BusinessObjects.InvoiceReconciliationDetail In invoiceReconciliation.LineItems
            ' Each detail takes whatever InvoiceReconciliationID the header object holds after
            ' InsertHeader. InsertHeader passes that property to the insert query, so the detail
            ' rows link to that value.
            reconciliationDetail.InvoiceReconciliationID = invoiceReconciliation.InvoiceReconciliationID
            RecordsAffected += InvoiceReconciliationDetailService.Insert(reconciliationDetail, transaction)
        Next
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' Insert the invoice header and its line items in one transaction. The number of records affected is returned.
    ''' </summary>
    Public Shared Function Insert(invoiceReconciliation As Invoice) As Integer
        Dim RecordsAffected As Integer = -1
        Dim transaction As SqlClient.SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction(String.Empty)
        Try
            ' False stops InsertHeader from auditing, so the creation entry below is written only
            ' after the header and details are committed.
            RecordsAffected = InvoiceReconciliationService.InsertWithTransation(invoiceReconciliation, transaction, False)
            Brinofen.Data.DataUtility.CommitTransaction(transaction)
            With invoiceReconciliation
                ' The audit entry is written only when the summed count is positive. A run whose
                ' inserts were all swallowed as failures therefore leaves no creation entry.
                If RecordsAffected > 0 Then
                    Dim auditText As String = String.Format("- Invoice Reconciliation ID - {0}, Invoice Date - {1}, Order Number - {2}, Total Amount Gross - {3}.", .InvoiceReconciliationID, .InvoiceDate, .OrderNumber, LocalisationService.FormatCurrencyValueNoSymbol(.TotalAmountGross, .EntityID))
                    InvoiceReconciliationService.LogAuditAdjustment(DateTime.Now, AuditItem.AuditEvent.InvoiceCreation, auditText, .EntityID)
                End If
            End With
        Catch ex As Exception
            ' The rollback runs before the policy decides whether to rethrow. Either way, this
            ' method returns the count reached before the failure, or -1.
            Brinofen.Data.DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' auditCreation lets the public transactional path audit here, while Insert defers its audit
    ''' until after commit.
    ''' </summary>
    Private Shared Function InsertHeader(invoiceReconciliation As Invoice, auditCreation As Boolean, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        'comments and duedate need to be provided
        Dim RecordsAffected As Integer = -1
        Try
            With invoiceReconciliation
                ' The invoice's own InvoiceReconciliationID is the last value passed.
                ' InsertWithTransation reads it back to link the detail rows.
                RecordsAffected = qryMMSInvoiceReconciliation_Insert(.InvoiceDate, .OrderNumber, .ConsolidatedInvoiceNumber, .InvoiceNumber, .VendorCode, .VendorID, .EntityID, .StoreNumber, .TotalAmountNet, .TotalAmountTax, .TotalAmountGross, .IsMatched, .InvoiceComments, .DueDate, .IsExternal, .CreateDate, .AccountsLinkID, .ExpectedAmountGross, .ExpectedAmountTax, .InvoiceReconciliationID, transaction)
                If RecordsAffected > 0 AndAlso auditCreation Then
                    ' The audit write has its own handler, so a swallowed audit failure still
                    ' returns the header insert count. Insert passes False and writes the
                    ' creation entry itself after its commit.
                    Try
                        Dim auditText As String = String.Format("- Invoice Reconciliation ID - {0}, Invoice Date - {1}, Order Number - {2}, Total Amount Gross - {3}.", .InvoiceReconciliationID, .InvoiceDate, .OrderNumber, LocalisationService.FormatCurrencyValueNoSymbol(.TotalAmountGross, .EntityID))
                        InvoiceReconciliationService.LogAuditAdjustment(DateTime.Now, AuditItem.AuditEvent.InvoiceCreation, auditText, .EntityID)

                    Catch ex As Exception
                        If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
                    End Try
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' Update also writes IsParent, which the header insert does not pass. On a positive count it
    ''' logs an InvoiceUpdate audit entry, and failures in that entry are handled separately so the
    ''' update count is still returned.
    ''' </summary>
    Public Shared Function Update(invoiceReconciliation As BusinessObjects.Invoice, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        'comments and duedate need to be provided
        Dim RecordsAffected As Integer = -1
        Try
            With invoiceReconciliation
                RecordsAffected = qryMMSInvoiceReconciliation_Update(.InvoiceReconciliationID, .InvoiceDate, .OrderNumber, .ConsolidatedInvoiceNumber, .InvoiceNumber, .VendorCode, .VendorID, .EntityID, .StoreNumber, .TotalAmountNet, .TotalAmountTax, .TotalAmountGross, .IsMatched, .InvoiceComments, .DueDate, .IsExternal, .CreateDate, .AccountsLinkID, .ExpectedAmountGross, .ExpectedAmountTax, .IsParent, transaction)
                If RecordsAffected > 0 Then
                    Try
                        Dim auditText As String = String.Format("- Invoice Reconciliation ID - {0}, Invoice Date - {1}, Order Number - {2}, Total Amount Gross - {3}.", .InvoiceReconciliationID, .InvoiceDate, .OrderNumber, LocalisationService.FormatCurrencyValueNoSymbol(.TotalAmountGross, .EntityID))
                        InvoiceReconciliationService.LogAuditAdjustment(DateTime.Now, AuditItem.AuditEvent.InvoiceUpdate, auditText, .EntityID)

                    Catch ex As Exception
                        If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
                    End Try
                End If
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function
    ''' <summary>
    ''' Deletes by ID only, with no audit entry. The optional transaction lets it join a caller's
    ''' unit of work.
    ''' </summary>
    Public Shared Function Delete(invoiceReconciliationID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            RecordsAffected = qryMMSInvoiceReconciliation_Delete(invoiceReconciliationID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function
#End Region

#Region "Custom"

    ''' <summary>
    ''' Takes the match flag as a Short, while SetIsMatched below takes a Boolean. Each calls its
    ''' own data-layer query.
    ''' </summary>
    Public Shared Function UpdateStatus(invoiceReconciliationID As Long, isMatched As Short, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            RecordsAffected = qryMMSInvoiceReconciliation_UpdateStatus(invoiceReconciliationID, isMatched, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' The result sums the credit note invoice update, the header update and the status insert. A
    ''' return of -1 comes either from the early refusal or from a failure swallowed before any
    ''' count was set.
    ''' </summary>
    Public Shared Function MatchPurchaseOrder(purchaseOrder As PurchaseOrder, invoiceRecon As Invoice, matchDate As Date, Optional matchedComment As String = "") As Integer
        Dim RecordsAffected As Integer = -1

        ' This lookup runs before the try block and the transaction. An exception here reaches the
        ' caller without going through the policy and with nothing to roll back.
        Dim reconStatusList = InvoiceReconciliationStatusService.SelectByTransactionNo(purchaseOrder.OrderNumber)
        ' Any existing status row for this order number stops the match. No transaction is opened
        ' in that case.
        If reconStatusList.Count > 0 Then
            Return -1
        End If

        Dim transaction As SqlClient.SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction(String.Empty)

        Try
            ' Only matchedComment is passed, never the purchase order's own comment. When that
            ' comment is non-empty, the text gets a ". " prefix, so "checked" becomes ". checked";
            ' otherwise it is passed unchanged.
            RecordsAffected = TransactionSupplyOrderCreditNoteService.UpdateInvoices(purchaseOrder.OrderNumber, invoiceRecon.ConsolidatedInvoiceNumber, _
                        purchaseOrder.InvoiceNumber, invoiceRecon.TotalAmountGross, invoiceRecon.TotalAmountTax, _
                        If(String.IsNullOrEmpty(purchaseOrder.Comment), matchedComment, ". " & matchedComment), transaction)

            ' The flag is set on the caller's object before Update. It stays set even if the
            ' transaction is later rolled back.
            invoiceRecon.IsMatched = 1
            ' Update is given this transaction, so its row change commits or rolls back together
            ' with the credit note and status writes. Its audit entry is written by
            ' LogAuditAdjustment, which takes no transaction.
            RecordsAffected += Update(invoiceRecon, transaction)

            ' The status row links the order number to this invoice's ID, with status 1 and
            ' matchDate as its date.
            Dim reconStatus As InvoiceReconciliationStatus = New InvoiceReconciliationStatus(Long.MinValue, purchaseOrder.OrderNumber, invoiceRecon.InvoiceReconciliationID, 1, matchDate, MxConstants.DATETIME_NULL)
            RecordsAffected += InvoiceReconciliationStatusService.Insert(reconStatus, transaction)
            ' The commit comes only after all three writes, so a failure in any of them reaches
            ' the rollback below.
            Brinofen.Data.DataUtility.CommitTransaction(transaction)
        Catch ex As Exception
            Brinofen.Data.DataUtility.RollbackTransaction(transaction)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    Public Shared Function SelectByInvoiceReconciliationID(invoiceReconciliationID As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Invoice
        Dim invoiceReconciliation As Invoice = Nothing
        Try
            Using reader As IDataReader = qryMMSInvoiceReconciliation_Select_Reader(invoiceReconciliationID, transaction)
                ' Only the first row is read. When no row matches, the method returns Nothing.
                If reader.Read Then
                    invoiceReconciliation = New Invoice(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return invoiceReconciliation
    End Function

    Public Shared Function SelectByOrderNumber(orderNumber As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As Invoice
        Dim invoiceRecon As Invoice = Nothing
        Try
            ' As with the ID lookup, only the first invoice for the order number is returned, and
            ' Nothing if there is none.
            Using reader As IDataReader = qryMMSInvoiceReconciliation_SelectByOrderNumber_Reader(orderNumber, transaction)
                If reader.Read Then
                    invoiceRecon = New Invoice(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return invoiceRecon
    End Function

    ''' <summary>
    ''' entityList is passed to the query unchanged, together with the vendor and date range.
    ''' </summary>
    Public Shared Function SelectNotMatched(vendorID As Long, entityList As String, _
           startDate As Date, endDate As Date) As InvoiceList
        Dim invoiceRecons As InvoiceList = Nothing
        Try
            Using reader As IDataReader = qryMMSInvoiceReconciliation_SelectNotMatched_Reader(vendorID, entityList, startDate, endDate)
                invoiceRecons = New InvoiceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return invoiceRecons
    End Function

    Public Shared Function SelectPurchaseOrders(entityID As Long, zoneID As Integer, vendorID As Long, _
        startDate As DateTime, endDate As DateTime, userId As Long) As PurchaseOrderList
        Dim purchaseOrders As PurchaseOrderList = Nothing
        Try
            ' All six filters go straight to the query, and every returned row becomes one entry
            ' in the list.
            Using reader As IDataReader = qryMMSInvoiceReconciliation_SelectPurchaseOrders_Reader(entityID, zoneID, vendorID, startDate, endDate, userId)
                purchaseOrders = New PurchaseOrderList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return purchaseOrders
    End Function

    Public Shared Function SetIsMatched(invoiceReconciliationID As Long, isMatched As Boolean, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            RecordsAffected = qryMMSInvoiceReconciliation_SetIsMatched(invoiceReconciliationID, isMatched, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' Returns the number of stored invoices that share the vendor, entity, invoice number, date,
    ''' gross and net amounts. A count above zero marks a possible duplicate, and a swallowed
    ''' failure also returns 0.
    ''' </summary>
    Public Shared Function SelectInvoiceByDuplicateMatchCriteria(invoice As Invoice) As Integer
        Dim count As Integer = 0
        Try
            With invoice
                count = qryMMSInvoiceReconciliation_SelectInvoiceByDuplicateCriteriaCount_Scalar(.VendorID, .EntityID, .InvoiceNumber, .InvoiceDate, _
                                                                                                   .TotalAmountGross, .TotalAmountNet)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return count
    End Function

    ''' <summary>
    ''' The message text starts with the current time in "dd-MMM-yyyy HH:mm" form, then the event's
    ''' description, then auditText. This method has no handler, so exceptions go to the caller;
    ''' InsertHeader and Update wrap their calls in their own try blocks.
    ''' </summary>
    Public Shared Sub LogAuditAdjustment(adjustmentDate As DateTime, type As AuditItem.AuditEvent, auditText As String, eventEntityID As Integer)
        Dim eventDescription As String = EnumUtils(Of AuditItem.AuditEvent).GetDescription(type)
        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Invoice, type, eventDescription,
                                                    String.Format("{0:dd-MMM-yyyy HH:mm} {1} {2}",
                                                                  DateTime.Now, eventDescription, auditText),
                                                    eventEntityID)))
    End Sub

    ''' <summary>
    ''' orderNumbers is a single string passed to the query as is. The list holds every returned
    ''' row.
    ''' </summary>
    Public Shared Function ListByOrderNumbers(orderNumbers As String) As BusinessObjects.InvoiceList
        Dim invoices As InvoiceList = Nothing
        Try
            Using reader As IDataReader = qryMMSInvoiceReconciliation_SelectByOrderNumbers_Reader(orderNumbers)
                invoices = New InvoiceList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return invoices
    End Function

    ''' <summary>
    ''' Sets the parent reconciliation ID on the invoices named by orderNumbers. It takes no
    ''' transaction and writes no audit entry.
    ''' </summary>
    Public Shared Function UpdateParentReconciliationID(orderNumbers As String, parentReconcililationID As Long) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            RecordsAffected = qryMMSInvoiceReconciliation_UpdateParent(orderNumbers, parentReconcililationID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

    ''' <summary>
    ''' Removes the combined invoice identified by the parent reconciliation ID and returns the data
    ''' layer's affected count, or -1 when a failure is swallowed.
    ''' </summary>
    Public Shared Function DeleteCombinedInvoice(parentReconcililationID As Long) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            RecordsAffected = qryMMSInvoiceReconciliation_DeleteCombinedInvoice(parentReconcililationID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function
#End Region


End Class
