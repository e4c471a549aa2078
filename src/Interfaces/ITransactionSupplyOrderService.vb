Imports Brinofen.Services.Interfaces.Inventory
Imports Brinofen.Ordering.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.Inventory.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares supply-order operations: auto-receiving from a template for an entity, which yields
    ''' inventory items; processing a shipping confirmation for a simple order; and updating an
    ''' order's invoice number, optionally inside a caller's SqlTransaction.
    ''' </summary>
    Public Interface ITransactionSupplyOrderService
        ''' <summary>
        ''' supplyOrderAutoStatus is Optional and defaults to Nothing.
        ''' </summary>
        Function AutoReceive(templateId As Long, entityId As Long, applyDate As ApplyDateHolder, authorizedBy As String, receiveDate As Date, Optional supplyOrderAutoStatus As SupplyOrderAutoStatus = Nothing) As System.Collections.Generic.IEnumerable(Of Brinofen.Services.Interfaces.Inventory.InventoryItems.IInventoryItem)
        Sub ProcessShippingConfirmation(order As Brinofen.BusinessObjects.SimpleOrder)
        Function UpdateInvoiceNumber(transactionSupplyOrderId As Long, invoiceNumber As String, Optional transaction As SqlTransaction = Nothing) As Integer
    End Interface
End Namespace
