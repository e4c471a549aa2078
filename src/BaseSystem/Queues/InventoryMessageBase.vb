' Abstract base for inventory queue messages. It holds the identifying fields (entity, item,
' dates, transaction, user, database) and implements both IMxMessage and IInventoryMessage.
' Subclasses supply PerformAction and DataSource. All four Send overloads funnel into
' Send(queueType, priority), which builds a queue from the type and QueueNumber, fills in the
' database when it is "Unknown", and sends. Every backing field is marked NonSerialized and
' XmlIgnore, so binary serialization skips them and XML serialization sees only the public
' properties.
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Model
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues

<Serializable()> _
Public MustInherit Class InventoryMessageBase
    Implements IMxMessage
    Implements IInventoryMessage


    ''' <summary>
    ''' All properties are Overridable, so a subclass can change how a value is stored or validated.
    ''' </summary>
    Public Overridable Property ItemID As Long Implements Brinofen.Inventory.Services.Interfaces.IInventoryMessage.ItemID
        Get
            Return _itemID
        End Get
        Set(value As Long)
            _itemID = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _itemID As Long

    Public Overridable Property AdjustDate As Date Implements Brinofen.Inventory.Services.Interfaces.IInventoryMessage.AdjustDate
        Get
            Return _adjustDate
        End Get
        Set(value As Date)
            _adjustDate = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _adjustDate As Date

    ''' <summary>
    ''' This "Unknown" value is the sentinel Send compares DatabaseName against before filling it
    ''' in.
    ''' </summary>
    Public ReadOnly UnknownDatabase As String = "Unknown"
    Public ReadOnly ServiceType As String = "Inventory"
    ''' <summary>
    ''' This is both the MessageTypeDescription result and the label on every send. None of the
    ''' subclasses shown override it, so they all report "InventoryAdjust".
    ''' </summary>
    Public ReadOnly MessageDescription As String = "InventoryAdjust"

    Public Overridable Property DatabaseName As String Implements IMxMessage.DatabaseName
        Get
            Return _databaseName
        End Get
        Set(value As String)
            _databaseName = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _databaseName As String

    Public Overridable Property EntityId As Integer Implements IMxMessage.EntityId
        Get
            Return _entityID
        End Get
        Set(value As Integer)
            _entityID = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _entityID As Integer

    Public Overridable Property PolledDate As Date Implements IMxMessage.PolledDate
        Get
            Return _polledDate
        End Get
        Set(value As Date)
            _polledDate = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _polledDate As Date

    Public Overridable Property TransactionId As Long Implements IMxMessage.TransactionId
        Get
            Return _transactionID
        End Get
        Set(value As Long)
            _transactionID = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _transactionID As Long

    Public Overridable Property UserInfo As String Implements IMxMessage.UserInfo
        Get
            Return _userInfo
        End Get
        Set(value As String)
            _userInfo = value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Private _userInfo As String

    Public Overridable ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
        Get
            Return MessageDescription
        End Get
    End Property

    Public Overridable ReadOnly Property QueueNumber As Integer
        Get
            Return _queueNumber
        End Get
    End Property
    ''' <summary>
    ''' The queue number starts at 1. Being Protected, it lets a subclass pick another queue number
    ''' for Send to use.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore(), NonSerialized()> _
    Protected _queueNumber As Integer = 1

    ''' <summary>
    ''' The body is empty, so no inventory message is compressed before sending.
    ''' </summary>
    Public Overridable Sub Compress() Implements IMxMessage.Compress
    End Sub

    Public MustOverride Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction

    <System.Xml.Serialization.XmlIgnore()> Public MustOverride ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource

    ''' <summary>
    ''' This writes the backing field directly, so an override of the EntityId setter is bypassed.
    ''' </summary>
    Public Overridable Sub TransformEntityId(entityId As Integer) Implements ITransformableMessage.TransformEntityId
        _entityID = entityId
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Send() becomes Send(IV_Sale, Normal), which is the same as Send(MxQueueType.IV_Sale,
    ''' MessagePriority.Normal).
    ''' </summary>
    Public Overridable Function Send() As Boolean Implements Brinofen.Inventory.Services.Interfaces.IInventoryMessage.Send
        Return Send(MxQueueType.IV_Sale, System.Messaging.MessagePriority.Normal)
    End Function


    Public Overridable Function Send(priority As System.Messaging.MessagePriority) As Boolean Implements Brinofen.Inventory.Services.Interfaces.IInventoryMessage.Send
        Return Send(MxQueueType.IV_Sale, priority)
    End Function

    ''' <summary>
    ''' The queue type can be chosen here while the priority stays Normal.
    ''' </summary>
    Public Overridable Function Send(queueType As MxQueueType) As Boolean
        Return Send(queueType, System.Messaging.MessagePriority.Normal)
    End Function

    Public Overridable Function Send(queueType As MxQueueType, priority As System.Messaging.MessagePriority) As Boolean
        ' The queue is picked by type and QueueNumber, which is 1 unless a subclass changes
        ' _queueNumber.
        Dim mxQueue As New MxMessageQueue(Of InventoryMessageBase)(queueType, Me.QueueNumber)
        ' Only the exact "Unknown" value is replaced. Nothing or any other name is sent as it is.
        If Me.DatabaseName = UnknownDatabase Then Me.DatabaseName = mxQueue.Database
        Return mxQueue.Send(Me, priority, MessageDescription)
    End Function

End Class

End Namespace
