' Exposes the shared stock-adjustment export lookup through the ITransactionStockAdjustService
' interface. StructureMap's Pluggable attribute registers this class under that name, and each
' call forwards to TransactionStockAdjustService.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports StructureMap
<Pluggable("ITransactionStockAdjustService")> _
Public Class TransactionStockAdjustServiceWrapper
    Implements ITransactionStockAdjustService

    Public Function GetTransactionStockAdjustById(ByVal transactionStockAdjustId As Long) As TransactionStockAdjustExportList Implements Interfaces.ITransactionStockAdjustService.GetTransactionStockAdjustById
        Return TransactionStockAdjustService.GetTransactionStockAdjustById(transactionStockAdjustId)
    End Function
End Class
