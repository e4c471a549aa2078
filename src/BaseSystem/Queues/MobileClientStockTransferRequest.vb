' Queues a mobile stock transfer header as a transactional message and, when a queue worker
' processes it, raises a notification to the entity on the other side of the transfer. Send fills
' in the database name only if it still holds the "Unknown" default, then posts the message.
' PerformAction later reads the same header and uses its TransferDirection to pick the notice type
' and target entity. Any failure is logged and reported as ActionResult.Exception.
Imports System.Messaging

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues

Namespace BaseSystem.Queues

    <Serializable()>
    Public Class MobileClientStockTransferRequest
        Inherits Brinofen.[Shared].Contracts.MobileMessage
        Public MessageDescription As String = "Mobile"
        Private _transferHeader As MobileTransferRequestHeader

        Public Sub New()

        End Sub

        Public Sub New(header As MobileTransferRequestHeader)
            _transferHeader = header
        End Sub

        ''' <summary>
        ''' A transaction-type queue with number 1 is built on every call. "Unknown" matches
        ''' MxMessageConstants.UnknownDatabase, so a message whose database was never set takes the
        ''' queue's database before it is sent at Normal priority.
        ''' </summary>
        Public Overridable Function Send() As Boolean
            Dim queue As New MxMessageQueue(Of MobileClientStockTransferRequest)(MxQueueType.Transaction, 1)
            If Me.DatabaseName = "Unknown" Then
                Me.DatabaseName = queue.Database
            End If
            Return queue.Send(Me, MessagePriority.Normal, MessageDescription)
        End Function

        ''' <summary>
        ''' Returns the queued data as a one-element array holding the header, or Nothing when no
        ''' header was set.
        ''' </summary>
        Protected Overrides Function GetDataSource() As System.Collections.IList
            If _transferHeader IsNot Nothing Then
                Return New MobileTransferRequestHeader() {_transferHeader}

            End If

            Return Nothing
        End Function

        Public Property TransferHeader As MobileTransferRequestHeader
            Get
                Return _transferHeader

            End Get
            Set(value As MobileTransferRequestHeader)
                _transferHeader = value
            End Set
        End Property

        ''' <summary>
        ''' Direction counts as incoming when it is null, empty or exactly "TransferIn"
        ''' (case-sensitive); any other text, such as "TransferOut", notifies ToEntityId instead of
        ''' FromEntityId. A notification call that returns False and any thrown exception both end
        ''' as ActionResult.Exception after a log entry.
        ''' </summary>
        Public Overrides Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            Try
                If _transferHeader Is Nothing Then
                    RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Service, "Invalid transfer message: TransferHeader is Nothing.")
                    Return ActionResult.Exception
                End If

                If String.IsNullOrEmpty(_transferHeader.TransferDirection) OrElse _transferHeader.TransferDirection = "TransferIn" Then
                    If Not AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.MxConnectTransferIn, "Inventory Transfer Request", "You have a pending transfer request. Log into MxConnect to view and approve.", MxProfile.CurrentOrSystemUser.UserID, _transferHeader.FromEntityId) Then
                        RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Service, "TransferIn request failed to send notification " & _transferHeader.Id.ToString)
                        Return ActionResult.Exception
                    End If
                Else
                    If Not AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.TransferOutSent, "Inventory Transfer Sent", "You have a pending transfer. Log into MxConnect to view and approve.", MxProfile.CurrentOrSystemUser.UserID, _transferHeader.ToEntityId) Then
                        RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Service, "TransferOut request failed to send notification " & _transferHeader.Id.ToString)
                        Return ActionResult.Exception
                    End If
                End If

            Catch ex As Exception
                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Service, "exception:", ex.ToString())
                Return ActionResult.Exception
            End Try

            Return ActionResult.Success
        End Function

    End Class
End Namespace
