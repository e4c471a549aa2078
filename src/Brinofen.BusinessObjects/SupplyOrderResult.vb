Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds data only and has no logic. Serializable lets it pass through serializers that require
    ''' the attribute. The three flags select a failure notification, carrying
    ''' FailureNotificationMessage, an email attachment, and auto-receive.
    ''' </summary>
    <Serializable()>
    Public Class SupplyOrderResult

        Public Property EntityId As Long
        Public Property SupplyOrderId As Long
        Public Property SalesOrderId As Long
        Public Property VendorId As Long
        Public Property UserId As Long
        Public Property UserName As String
        Public Property SendOrderFailureNotification As Boolean
        Public Property FailureNotificationMessage As String
        Public Property SendOrderAsEmailAttachment As Boolean
        Public Property AutoReceive As Boolean

        Public Sub New()
        End Sub

    End Class

End Namespace
