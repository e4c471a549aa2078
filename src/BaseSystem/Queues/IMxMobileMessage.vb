' Declares the one method a mobile message must offer: sending itself to a queue at an optional
' priority, with a Boolean result.
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.MessageQueuing.Queues

Namespace BaseSystem.Queues
Public Interface IMxMobileMessage

    Function Send(Optional ByVal Priority As System.Messaging.MessagePriority = System.Messaging.MessagePriority.Normal) As Boolean

End Interface
End Namespace
