' Lists, inserts, updates and totals invoices. Listing reads rows through a data reader into an
' InvoiceList, and updating writes the fields back; both run under the "Service Policy" exception
' policy. Inserting first fills a missing accounts link number for numbered external invoices,
' then hands the invoice to InvoiceReconciliationService, with or without the caller's
' transaction.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class InvoiceService

#Region "Invoice Services"

    ''' <summary>
    ''' dateToUse is passed to the query as a Short; the DateToUse enum below defines the values 0
    ''' to 3 of that type.
    ''' </summary>
    Public Shared Function ListInvoices(ByVal entityID As Long, _
                                       ByVal includeInternal As Boolean, _
                                       ByVal includeExternal As Boolean, _
                                       ByVal dateToUse As Short, _
                                       ByVal fromDate As DateTime, _
                                       ByVal toDate As DateTime, _
                                       ByVal includeMatched As Boolean, _
                                       ByVal includeUnmatched As Boolean) As InvoiceList

        Dim MMSInvoiceListOutput As InvoiceList = Nothing
        Dim MMSInvoiceListResult As IDataReader

        Try
            'Invoke the Data method
            MMSInvoiceListResult = InvoiceData.qryMMSInvoices_List_Reader(entityID, _
                                                    includeInternal, _
                                                    includeExternal, _
                                                    dateToUse, _
                                                    fromDate, _
                                                    toDate, _
                                                    includeMatched, _
                                                    includeUnmatched)

            'Create and populate the Business Object
            Using (MMSInvoiceListResult)
                MMSInvoiceListOutput = New InvoiceList(MMSInvoiceListResult)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return MMSInvoiceListOutput

    End Function
    ''' <summary>
    ''' Long.MinValue marks an unset AccountsLinkID. For an external invoice numbered "10452", the
    ''' number parses, so a link ID is drawn from the ExternalInvoice range for 10452; a number such
    ''' as "INV-10452" fails to parse, and the field stays unset.
    ''' </summary>
    Public Shared Function InsertInvoice(ByVal invoice As Brinofen.BusinessObjects.Invoice, Optional ByVal transaction As System.Data.SqlClient.SqlTransaction = Nothing) As Integer
        With invoice
            Dim numberResult As Long
            'if the invoice.accountslinkid is not specified, grab and assign an accounts number.
            If .AccountsLinkID = Long.MinValue AndAlso .IsExternal AndAlso Long.TryParse(.InvoiceNumber, numberResult) Then
                .AccountsLinkID = NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, numberResult)
            End If
        End With
        ' No exception policy is applied in this method, so exceptions thrown by the number range
        ' or insert calls reach the caller.
        If transaction IsNot Nothing Then
            Return InvoiceReconciliationService.InsertWithTransation(invoice, transaction)
        Else
            Return InvoiceReconciliationService.Insert(invoice)
        End If
    End Function

    ''' <summary>
    ''' Starts from an invoice with three zero amounts and adds each item with Invoice's + operator,
    ''' so an empty list yields that zero invoice.
    ''' </summary>
    Public Shared Function CalculateInvoiceTotal(invoiceList As BusinessObjects.InvoiceList) As BusinessObjects.Invoice
        Dim balanceInvoice As New BusinessObjects.Invoice(Decimal.Zero, Decimal.Zero, Decimal.Zero)

        For Each invoice As BusinessObjects.Invoice In invoiceList
            balanceInvoice += invoice
        Next
        Return balanceInvoice

    End Function
    ''' <summary>
    ''' Writes back the invoice's fields, keyed by InvoiceReconciliationID, with no transaction
    ''' parameter; returns -1 if the policy swallows an error.
    ''' </summary>
    Public Shared Function UpdateInvoice(ByVal invoice As Brinofen.BusinessObjects.Invoice) As Integer

        Dim iresult As Integer = -1

        Try

            With invoice
                iresult = InvoiceData.qryMMSInvoice_Update(.InvoiceReconciliationID, .InvoiceDate, .InvoiceNumber, .EntityID, .TotalAmountNet, .TotalAmountTax, .TotalAmountGross, .InvoiceComments, .DueDate, .AccountsLinkID)
            End With

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return iresult

    End Function

#End Region

    Public Enum DateToUse As Short
        None = 0
        InvoiceDate = 1
        DueDate = 2
        CreateDate = 3
    End Enum

End Class
