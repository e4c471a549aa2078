' Reads and writes invoice reconciliation line items through the data layer. The select builds a
' list from a reader, and the insert writes one item inside a transaction that the caller supplies
' and commits. Both pass exceptions to the "Service Policy" handler. When that handler does not
' ask for a rethrow, the select returns Nothing and the insert returns -1.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Public Class InvoiceReconciliationDetailService

#Region "CRUD"

#Region "Custom"

    Public Shared Function SelectByInvoiceReconciliationID(invoiceReconciliationID As Long) As InvoiceReconciliationDetailList
        Dim invoiceReconciliationDetails As InvoiceReconciliationDetailList = Nothing
        Try
            Using reader As IDataReader = InvoiceReconciliationData.qryMMSInvoiceReconciliationDetail_Select_Reader(invoiceReconciliationID)
                ' The Using block disposes the reader even if the list constructor throws partway
                ' through reading rows.
                invoiceReconciliationDetails = New InvoiceReconciliationDetailList(reader)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return invoiceReconciliationDetails
    End Function

    ''' <summary>
    ''' The caller must set InvoiceReconciliationID before calling.
    ''' InvoiceReconciliationService.InsertWithTransation copies the header's ID onto each item just
    ''' before this call.
    ''' </summary>
    Public Shared Function Insert(invoiceReconciliationDetail As BusinessObjects.InvoiceReconciliationDetail, transaction As SqlClient.SqlTransaction) As Integer
        Dim RecordsAffected As Integer = -1
        Try
            With invoiceReconciliationDetail
                RecordsAffected = InvoiceReconciliationData.qryMMSInvoiceReconciliationDetail_Insert(.InvoiceReconciliationID, .Quantity, .UnitPrice, .ProductID, .ItemID, .VendorItemCode, .TaxTypeCode, .TaxAmount, .TaxRate, .Description, .InvoiceReconciliationDetailID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then : Throw : End If
        End Try
        Return RecordsAffected
    End Function

#End Region

#End Region

End Class
