Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface IInventoryMessage
        Property ItemID As Long
        Property AdjustDate As Date
        Function Send() As Boolean
        ''' <summary>
        ''' This overload takes a System.Messaging priority; both overloads return a Boolean.
        ''' </summary>
        Function Send(priority As System.Messaging.MessagePriority) As Boolean
    End Interface
End Namespace
