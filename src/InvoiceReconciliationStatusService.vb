' Maintains the status rows that link a transaction number to invoice reconciliation records, with
' select, insert, update and delete calls that can join a caller's SqlTransaction. RemoveMapping
' is the main path: it reads the status rows for an order, clears the match on each distinct
' reconciliation record, audits each successful update outside the transaction, then deletes every
' status row. Every method routes exceptions through the "Service Policy" exception policy and
' falls back to its default result when the policy swallows them.
Imports Brinofen.Common.Interfaces
Imports StructureMap
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class InvoiceReconciliationStatusService
    ''' <summary>
    ''' The return value is the last Update result plus every Delete result. For example, one
    ''' reconciliation ID with two status rows, an update of 1 and deletes of 1 each give -1 → 1 → 2
    ''' → 3. With no status rows the result stays -1.
    ''' </summary>
    Public Shared Function RemoveMapping(ByVal orderNum As Long, isCombined As Boolean, Optional transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim iresult = -1
        Try
            Dim invoiceReconciliationStatusList = SelectByTransactionNo(orderNum, transaction)
            If (invoiceReconciliationStatusList.Count > 0) Then
                ' Several status rows can point at the same reconciliation record, so each record
                ' is unmatched only once.
                Dim distinctInvoiceReconciliationStatusIDList = invoiceReconciliationStatusList.Select(Function(x) x.InvoiceReconciliationID).Distinct
                For Each irID In distinctInvoiceReconciliationStatusIDList
                    Dim results = InvoiceReconciliationService.SelectByInvoiceReconciliationID(irID, transaction)
                    ' A reconciliation ID with no record is skipped, but its status rows are still
                    ' deleted below.
                    If (Not results Is Nothing) Then
                        'reset flag(s) and unmatch
                        results.IsMatched = False
                        ' For a combined mapping, the stored and expected amounts are zeroed as
                        ' well as the match flag.
                        If (isCombined) Then
                            results.TotalAmountGross = Decimal.Zero
                            results.TotalAmountTax = Decimal.Zero
                            results.TotalAmountNet = Decimal.Zero
                            results.ExpectedAmountGross = Decimal.Zero
                            results.ExpectedAmountTax = Decimal.Zero
                        End If
                        ' Each update overwrites iresult, so only the last record's update count
                        ' feeds into the final total.
                        iresult = InvoiceReconciliationService.Update(results, transaction)
                        If (iresult > 0) Then
                            'The audit is deliberately not in the transaction. This prevents a failure to audit causing roll back 
                            Try
                                Dim details = String.Format("Unmatched - Invoice Reconciliation ID - {0}, Invoice Date - {1}, Order Number - {2}.", results.InvoiceReconciliationID, results.InvoiceDate, results.OrderNumber)
                                Dim item As Brinofen.BusinessObjects.AuditItem.AuditEvent = BusinessObjects.AuditItem.AuditEvent.InvoiceReconciliationAdjusted
                                InvoiceReconciliationService.LogAuditAdjustment(DateTime.Now, item, details, results.EntityID)
                            Catch ex As Exception
                                ' A rethrow from the policy here is caught by the outer handler,
                                ' which applies the policy again to the same exception.
                                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                                    Throw
                                End If
                            End Try
                        End If
                    End If
                Next
                ' Deletion runs for every status row, whether or not its reconciliation update
                ' succeeded.
                For Each invoiceReconciliationStatus In invoiceReconciliationStatusList
                    'Delete matching 
                    iresult += Delete(invoiceReconciliationStatus.InvoiceReconciliationStatusID, transaction)
                Next
            End If
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return iresult
    End Function


    ''' <summary>
    ''' Builds the status rows for a transaction number from a reader, which is disposed once the
    ''' list is built; returns Nothing when the policy swallows an error.
    ''' </summary>
    Shared Function SelectByTransactionNo(ByVal iTransaction_num As Long, Optional transaction As SqlClient.SqlTransaction = Nothing) As InvoiceReconciliationStatusList
        Dim MMSInvoiceReconciliationStatusListOutput As InvoiceReconciliationStatusList = Nothing
        Dim MMSInvoiceReconciliationStatusListResult As IDataReader
        Try
            'Invoke the Data method
            MMSInvoiceReconciliationStatusListResult = InvoiceReconciliationData.qryMMSInvoiceReconciliationStatus_SelectByTranactionNo_Reader(iTransaction_num, transaction)
            'Create and populate the Business Object
            Using (MMSInvoiceReconciliationStatusListResult)
                MMSInvoiceReconciliationStatusListOutput = New InvoiceReconciliationStatusList(MMSInvoiceReconciliationStatusListResult)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        Return MMSInvoiceReconciliationStatusListOutput
    End Function

    ''' <summary>
    ''' Passes the status ID along with the other fields to the insert query; returns the integer
    ''' result as is, or -1 after a swallowed error.
    ''' </summary>
    Shared Function Insert(ByVal invoiceReconciliationStatus As Brinofen.BusinessObjects.InvoiceReconciliationStatus, _
    Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer

        Dim iresult As Integer = -1

        Try

            With invoiceReconciliationStatus
                iresult = InvoiceReconciliationData.qryMMSInvoiceReconciliationStatus_Insert(.iTransaction_num, .InvoiceReconciliationID, .Status, .MatchDate, .PaymentApprovalDate, .InvoiceReconciliationStatusID, transaction)
            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return iresult

    End Function
    ''' <summary>
    ''' Private, so status rows are removed only through RemoveMapping.
    ''' </summary>
    Private Shared Function Delete(ByVal invoiceReconciliationStatusID As Long, _
   Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer

        Dim iresult As Integer = -1

        Try
            iresult = InvoiceReconciliationData.qryMMSInvoiceReconciliationStatus_Delete(invoiceReconciliationStatusID, transaction)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return iresult
    End Function
    ''' <summary>
    ''' Updates the status row identified by InvoiceReconciliationStatusID with the remaining
    ''' fields, joining the given transaction when there is one.
    ''' </summary>
    Shared Function Update(ByVal invoiceReconciliationStatus As Brinofen.BusinessObjects.InvoiceReconciliationStatus, _
    Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer

        Dim iresult As Integer = -1

        Try

            With invoiceReconciliationStatus
                iresult = InvoiceReconciliationData.qryMMSInvoiceReconciliationStatus_Update(.InvoiceReconciliationStatusID, .iTransaction_num, .InvoiceReconciliationID, .Status, .MatchDate, .PaymentApprovalDate, transaction)
            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return iresult
    End Function

End Class
