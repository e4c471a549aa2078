Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.Data
Imports Brinofen.Inventory.Services.Interfaces

''' <summary>Notifications about mobile stock transfers.</summary>
Public Class TransferService
    Implements ITransferService

    ''' <summary>Tells the sending store that the receiving store declined its transfer.</summary>
    Public Sub EmailTransferOutDenied(ByVal transferHeader As MobileTransferHeader) Implements ITransferService.EmailTransferOutDenied
        ' The decline goes to the sending store (FromEntityId) under the TransferOutSent notice
        ' type. The transfer's comment follows the fixed text, for example "Transfer 15 was
        ' declined by the receiving store. Wrong item". The sender is the current user, or the
        ' system user when there is none.
        AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.TransferOutSent, "Inventory Transfer Declined",
            String.Format("Transfer {0} was declined by the receiving store. {1}", transferHeader.Id, transferHeader.Comment), MxProfile.CurrentOrSystemUser.UserID, transferHeader.FromEntityId)
    End Sub

    ''' <summary>Tells the receiving store a transfer is waiting for it.</summary>
    Public Sub AutoNotifyTransferOutPending(ByVal transferHeader As MobileTransferHeader) Implements ITransferService.AutoNotifyTransferOutPending
        ' Uses the same notice type as the decline, but is addressed to the receiving store
        ' (ToEntityId).
        AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.TransferOutSent, "Inventory Transfer Sent", "You have a pending transfer. Log into MxConnect to view and approve.",
            MxProfile.CurrentOrSystemUser.UserID, transferHeader.ToEntityId)
    End Sub
End Class

''' <summary>Stock transfer headers and lines (tbTransactionTransfer).</summary>
Public Class TransactionTransferService

    ''' <summary>
    ''' Insert stores the status as its number, so these values have to stay fixed to keep matching
    ''' rows already saved.
    ''' </summary>
    Public Enum TransferStatus
        Pending = 0
        Transferred = 1
        Received = 2
        Cancelled = 3
        Declined = 4
    End Enum

    ''' <summary>Inserts the transfer header and returns its id.</summary>
    Public Shared Function Insert(ByVal fromEntityId As Long, ByVal toEntityId As Long, ByVal status As TransferStatus, ByVal transferDate As Date, ByVal receiveDate As Date, ByVal transferedBy As String, ByVal receivedBy As String,
                                  ByVal transferStoreDateTime As Date, ByVal receiveStoreDateTime As Date, Optional ByVal requestedBy As String = Nothing, Optional ByVal comment As String = "", Optional ByVal transaction As SqlTransaction = Nothing) As Long
        ' The query's scalar result becomes the new header's id. Passing the same transaction here
        ' and to InsertDetail keeps a header and its lines in one unit of work.
        Return CLng(TransactionTransferData.qryMMSTransactionTransfer_Insert_Scalar(fromEntityId, toEntityId, CInt(status), transferDate, receiveDate, transferedBy, receivedBy, transferStoreDateTime, receiveStoreDateTime, requestedBy, comment, transaction))
    End Function

    Public Shared Function InsertDetail(ByVal transactionTransferId As Long, ByVal itemId As Long, ByVal transferQty As Double, ByVal transferCost As Decimal, ByVal transferUnit1 As String, ByVal transferUnit2 As String, ByVal transferUnit3 As String,
                                        ByVal transferQty1 As Double, ByVal transferQty2 As Double, ByVal transferQty3 As Double, ByVal transferUnitCost As Decimal, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Each line records its quantity and cost, up to three units with a quantity for each, and
        ' the unit cost. The data layer's integer result is returned unchanged.
        Return TransactionTransferData.qryMMSTransactionTransferDetail_Insert(transactionTransferId, itemId, transferQty, transferCost, transferUnit1, transferUnit2, transferUnit3, transferQty1, transferQty2, transferQty3, transferUnitCost, transaction)
    End Function

End Class
