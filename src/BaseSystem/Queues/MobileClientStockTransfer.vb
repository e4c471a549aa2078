Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports System.Messaging
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Contracts
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Contract
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.MXQueue.MessageQueues
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Shared.Contracts
Imports Brinofen.XsltExports.Services.Interfaces
Imports TransactionReceiveLogService = Brinofen.Services.Inventory.TransactionReceiveLogService

Namespace BaseSystem.Queues
#Region " Mobile Client Applying a Transfer"
    ''' <summary>
    ''' Queue message that carries a mobile client's stock transfer, a header plus an item list, and
    ''' applies it to inventory when a queue worker calls PerformAction. Send posts the message to
    ''' MobileClient queue 1. The worker later runs PerformAction on the received copy, which
    ''' chooses TransferIn, TransferOut or TransferDecline from the header's direction and status.
    ''' After a successful TransferOut or decline, it sends a notification through the transfer
    ''' service, which is resolved lazily from the IoC container. Any failure is logged and answered
    ''' with RetryMe so the queue can try the message again.
    ''' </summary>
    <Serializable()> _
Public Class MobileClientStockTransfer
        Inherits [Shared].Contracts.MobileMessage

        ''' <summary>
        ''' Passed as the message label in Send; because it is a public field, callers can change it
        ''' before sending.
        ''' </summary>
        Public MessageDescription As String = "Mobile"
        ''' <summary>
        ''' Filled on first use by the TransferService property and reused for the life of this
        ''' instance.
        ''' </summary>
        Private _transferService As Brinofen.Inventory.Services.Interfaces.ITransferService

        Private _transferHeader As BusinessObjects.Mobile.MobileTransferHeader
        Private _mobileTransferItemList As BusinessObjects.Mobile.MobileTransferItemList

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(header As BusinessObjects.Mobile.MobileTransferHeader, mobileTransferItemList As BusinessObjects.Mobile.MobileTransferItemList)
            MyBase.New()
            _transferHeader = header
            _mobileTransferItemList = mobileTransferItemList
        End Sub

        Public Overridable Function Send() As Boolean
            ' The queue type and number are fixed, so every transfer goes to MobileClient queue 1
            ' whatever its entity.
            Dim messageQueue As New MxMessageQueue(Of MobileClientStockTransfer)(MxQueueType.MobileClient, 1)
            ' Only a DatabaseName still at "Unknown" is replaced by the queue's database; a value
            ' set beforehand is sent unchanged.
            If DatabaseName = "Unknown" Then DatabaseName = messageQueue.Database
            Return messageQueue.Send(Me, MessagePriority.Normal, MessageDescription)
        End Function

        Protected Overrides Function GetDataSource() As System.Collections.IList
            If _mobileTransferItemList IsNot Nothing Then
                ' Returns a new List built from the items; with no item list the data source is
                ' Nothing rather than empty.
                Return _mobileTransferItemList.ToList()
            End If

            Return Nothing
        End Function

        Public Property TransferHeader As BusinessObjects.Mobile.MobileTransferHeader
            Get
                Return _transferHeader
            End Get
            Set(value As BusinessObjects.Mobile.MobileTransferHeader)
                _transferHeader = value
            End Set
        End Property

        Public Property MobileTransferItemList As BusinessObjects.Mobile.MobileTransferItemList
            Get
                Return _mobileTransferItemList
            End Get
            Set(value As BusinessObjects.Mobile.MobileTransferItemList)
                _mobileTransferItemList = value
            End Set
        End Property

        ''' <summary>
        ''' Only the header drives the work; the item list is not read here. A missing direction, or
        ''' "TransferIn", always means a transfer in, whatever the status. Otherwise "Pending" sends
        ''' stock out from FromEntityId, "Denied" declines the transfer and "Approved" brings it
        ''' into ToEntityId. Any other status does nothing and still returns Completed.
        ''' </summary>
        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult
            Dim result As MessageQueuing.Interfaces.ActionResult = ActionResult.Completed


            Try

                If _transferHeader Is Nothing Then
                    MxLogger.LogError(MxLogger.LogCategory.Exceptions, "Invalid transfer message: TransferHeader is Nothing.")
                    ' With no header there is nothing to apply, so the problem is logged and the
                    ' message is handed back for retry.
                    Return ActionResult.RetryMe
                End If

                If String.IsNullOrEmpty(_transferHeader.TransferDirection) OrElse _transferHeader.TransferDirection = "TransferIn" Then
                    'If there is no direction then use TransferIn for backward compatibility

                    If InventoryProcessing.TransferIn(_transferHeader.Id, _transferHeader.ToEntityId, _
                    _transferHeader.ApplyDate, _transferHeader.UserName, _transferHeader.TransferToStoreDate) Then

                    Else
                        MxLogger.LogError(MxLogger.LogCategory.Exceptions, "TransferIn request failed Transfer " + _transferHeader.Id.ToString())
                        Return ActionResult.RetryMe
                    End If
                Else
                    If _transferHeader.TransferStatus = "Pending" Then
                        If InventoryProcessing.TransferOut(_transferHeader.Id, _transferHeader.FromEntityId, _
                            _transferHeader.ApplyDate, _transferHeader.UserName, _
                            _transferHeader.TransferFromStoreDate, _transferHeader.Comment) Then

                            ' Runs only after TransferOut returned True; if it throws, the Catch
                            ' below turns the result into RetryMe even though TransferOut already
                            ' succeeded.
                            AutoNotifyTransferSent()
                        Else
                            MxLogger.LogError(MxLogger.LogCategory.Exceptions, "TransferOut request failed for transfer " + _transferHeader.Id.ToString())
                            Return ActionResult.RetryMe
                        End If


                    ElseIf _transferHeader.TransferStatus = "Denied" Then
                        ' A decline is recorded against FromEntityId but with TransferToStoreDate,
                        ' not TransferFromStoreDate; the denial email is sent only if the decline
                        ' succeeds.
                        If InventoryProcessing.TransferDecline(_transferHeader.Id, _transferHeader.FromEntityId, _
                            _transferHeader.ApplyDate, _transferHeader.UserName, _
                            _transferHeader.TransferToStoreDate) Then

                            SendDeclineEmail()
                        Else
                            MxLogger.LogError(MxLogger.LogCategory.Exceptions, "TransferDecline request failed for transfer " + _transferHeader.Id.ToString())
                            Return ActionResult.RetryMe
                        End If
                    ElseIf _transferHeader.TransferStatus = "Approved" Then
                        ' An approved transfer is applied exactly like the no-direction case:
                        ' TransferIn at ToEntityId.
                        If InventoryProcessing.TransferIn(_transferHeader.Id, _transferHeader.ToEntityId, _
                        _transferHeader.ApplyDate, _transferHeader.UserName, _transferHeader.TransferToStoreDate) Then

                        Else
                            MxLogger.LogError(MxLogger.LogCategory.Exceptions, "TransferIn request failed for transfer " + _transferHeader.Id.ToString())
                            Return ActionResult.RetryMe
                        End If

                    End If
                End If

            Catch ex As Exception
                ' Any exception, including one from the notification calls, is logged with its
                ' full text and turned into RetryMe instead of escaping to the queue worker.
                MxLogger.LogError(MxLogger.LogCategory.Exceptions, "exception:", ex.ToString)
                result = ActionResult.RetryMe
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Resolves ITransferService from the IoC container the first time it is needed; later
        ''' calls reuse the cached instance.
        ''' </summary>
        Private ReadOnly Property TransferService() As Brinofen.Inventory.Services.Interfaces.ITransferService
            Get
                If _transferService Is Nothing Then
                    _transferService = Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.ITransferService)()
                End If
                Return _transferService
            End Get
        End Property

        Private Sub SendDeclineEmail()
            TransferService.EmailTransferOutDenied(_transferHeader)
        End Sub

        Private Sub AutoNotifyTransferSent()

            TransferService.AutoNotifyTransferOutPending(_transferHeader)
        End Sub

    End Class
#End Region
End Namespace
