Imports Brinofen.BusinessObjects.Mobile

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ITransferService
        ''' <summary>
        ''' Both take a MobileTransferHeader from the mobile business objects and return nothing to
        ''' the caller.
        ''' </summary>
        Sub EmailTransferOutDenied(transferHeader As MobileTransferHeader)
        Sub AutoNotifyTransferOutPending(transferHeader As MobileTransferHeader)
    End Interface
End Namespace
