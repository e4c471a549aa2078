' Adapts the shared methods of TransactionSupplyOrderService to the ITransactionSupplyOrderService
' interface. Each method forwards to the static method of the same name. The class holds no state.
Imports Brinofen.Services.Interfaces.Inventory
Imports StructureMap
Imports Brinofen.Ordering.BusinessObjects
Imports System.Data.SqlClient
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems
Imports Brinofen.Inventory.BusinessObjects

Public Class TransactionSupplyOrderServiceWrapper
    Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderService

    Public Function AutoReceive(ByVal templateId As Long, ByVal entityId As Long, ByVal applyDate As ApplyDateHolder, ByVal authorizedBy As String, ByVal receiveDate As Date, Optional ByVal supplyOrderAutoStatus As SupplyOrderAutoStatus = Nothing) As System.Collections.Generic.IEnumerable(Of Brinofen.Services.Interfaces.Inventory.InventoryItems.IInventoryItem) Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderService.AutoReceive
        ' The static AutoReceive takes a list rather than returning one. The wrapper creates the
        ' list, hands it in and returns that same list, so the result holds whatever items the
        ' static call adds. Its last argument is always Nothing here.
        Dim inventoryItemList As New List(Of IInventoryItem)
        TransactionSupplyOrderService.AutoReceive(templateId, entityId, applyDate, authorizedBy, receiveDate, inventoryItemList, supplyOrderAutoStatus, Nothing)
        Return inventoryItemList
    End Function

    Public Sub ProcessShippingConfirmation(ByVal order As Brinofen.BusinessObjects.SimpleOrder) Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderService.ProcessShippingConfirmation
        ' Calls through this interface always pass True as the second argument. The static method
        ' decides what that flag does.
        TransactionSupplyOrderService.ProcessShippingConfirmation(order, True)
    End Sub

    Public Function UpdateInvoiceNumber(ByVal transactionSupplyOrderId As Long, ByVal invoiceNumber As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements Brinofen.Services.Interfaces.ITransactionSupplyOrderService.UpdateInvoiceNumber
        Return TransactionSupplyOrderService.UpdateInvoiceNumber(transactionSupplyOrderId, invoiceNumber, transaction)
    End Function
End Class
