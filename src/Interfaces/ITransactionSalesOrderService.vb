Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Common
Imports Brinofen.Ordering.BusinessObjects
Imports Brinofen.Services.Models

Namespace Interfaces
    ''' <summary>
    ''' Declares sales-order operations: creating an order template from a type, supplier, date
    ''' range and scheduling values, which returns a Long; checking whether a vendor already has an
    ''' invoice number; loading an order by supply-order ID; and updating freight, authoriser,
    ''' discount, note, required date and days to cover.
    ''' </summary>
    Public Interface ITransactionSalesOrderService
        Function CreateOrderTemplate(templateType As OrderType.OrderTypes, entityID As Long, supplierID As Long, supplierName As String, blanketOrderNo As String, orderClassID As Integer, standardOrderID As Long, startDate As Date, endDate As Date, daysInMonth As Integer, leadTime As Integer, orderFreq As Integer, createdBy As String) As Long
        Function CheckSalesOrderInvoiceNumberExist(vendorID As Long, invoiceNumber As String) As Boolean
        Function GetByTransactionSupplyOrderId(supplyOrderId As Long) As TransactionSalesOrder
        Function Update(id As Long, freight As Decimal, authorisedBy As String, discount As Decimal, orderNote As String, requiredDate As Date, daysToCover As Integer) As Integer
    End Interface
End Namespace
