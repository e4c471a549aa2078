Imports System.Messaging
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports RENVATEC.Utilities

Namespace Global.Brinofen.MessageQueuing.Messages

    ''' <summary>The common properties of a message; a subclass says what it is and what it does.</summary>
    <Serializable()>
    Public MustInherit Class MxMessageBase
        Implements IMxMessage

        Public Property EntityId As Integer Implements IMxMessage.EntityId
        Public Property PolledDate As Date Implements IMxMessage.PolledDate
        Public Property TransactionId As Long Implements IMxMessage.TransactionId
        ''' <summary>
        ''' Starting at the UnknownDatabase marker is what lets MessageUtility.Send stamp the host
        ''' database on messages whose creator set none.
        ''' </summary>
        Public Property DatabaseName As String = Brinofen.Services.BaseSystem.Queues.MxMessageConstants.UnknownDatabase Implements IMxMessage.DatabaseName
        ''' <summary>
        ''' Starts as an empty string rather than Nothing, so readers need not check for Nothing.
        ''' </summary>
        Public Property UserInfo As String = String.Empty Implements IMxMessage.UserInfo

        ''' <summary>
        ''' Kept out of XML serialization; the list holds the message itself.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()>
        Public Overridable ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                Return MessageUtility.PropertyList(Me)
            End Get
        End Property

        Public MustOverride ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription

        ''' <summary>
        ''' Does nothing by default, for messages that have nothing to pack; ForecastMessage
        ''' overrides it.
        ''' </summary>
        Public Overridable Sub Compress() Implements IMxMessage.Compress
        End Sub

        Public Overridable Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            ' Only EntityId changes here; an override can also rewrite any entity-dependent data
            ' it holds.
            Me.EntityId = entityId
        End Sub

        Public MustOverride Function PerformAction(ByVal message As Message, ByVal taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction

    End Class

    ''' <summary>A message that knows its own queue type; it goes to queue 1 of it.</summary>
    <Serializable()>
    Public MustInherit Class MxQueueMessage
        Inherits MxMessageBase

        Public MustOverride ReadOnly Property QueueType As MxQueueType

        Public Overridable Function Send(Optional ByVal priority As MessagePriority = MessagePriority.Normal) As Boolean
            ' Always targets queue number 1 of QueueType, with no transaction; use
            ' MessageUtility.Send directly for another queue number.
            Return MessageUtility.Send(Me, QueueType, 1, priority)
        End Function

    End Class

End Namespace
