' Exposes four of InventoryReportDataService's shared methods as instance members of
' IInventoryReportDataService. The Pluggable attribute registers the class with StructureMap under
' that interface name, so callers can take the service as an injected dependency. Each member
' forwards its arguments unchanged and returns the shared method's result, Nothing included. The
' two DataSet report methods are not part of this wrapper.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.DALSAVEX
Imports StructureMap

<Pluggable("IInventoryReportDataService")>
Public Class InventoryReportDataServiceWrapper
    Implements IInventoryReportDataService

    ''' <summary>
    ''' The wrapper holds no fields, so any instance behaves the same as any other.
    ''' </summary>
    Public Function ListInventoryInvoiveTransaction_TransferOut(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As InventoryInvoiceTransactionList Implements IInventoryReportDataService.ListInventoryInvoiveTransaction_TransferOut
        Return InventoryReportDataService.ListInventoryInvoiveTransaction_TransferOut(entityID, startDate, endDate)
    End Function

    Public Function ListInventoryInvoiveTransaction_TransferIn(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As InventoryInvoiceTransactionList Implements IInventoryReportDataService.ListInventoryInvoiveTransaction_TransferIn
        Return InventoryReportDataService.ListInventoryInvoiveTransaction_TransferIn(entityID, startDate, endDate)
    End Function

    Public Function ListInventoryInvoiveTransaction_Receipt(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As InventoryInvoiceTransactionList Implements IInventoryReportDataService.ListInventoryInvoiveTransaction_Receipt
        Return InventoryReportDataService.ListInventoryInvoiveTransaction_Receipt(entityID, startDate, endDate)
    End Function

    Public Function GetArtsInventoryExportList(ByVal entityID As Long, ByVal businessDay As Date) As ArtsInventoryExportList Implements IInventoryReportDataService.GetArtsInventoryExportList
        Return InventoryReportDataService.GetArtsInventoryExportList(entityID, businessDay)
    End Function

End Class
