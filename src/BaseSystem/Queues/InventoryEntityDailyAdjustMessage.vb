' A queue message asking the inventory process service for a daily adjustment of one item at one
' entity. The full constructor stores the item, date, type and count-variance flag, and copies
' AdjustDate into PolledDate and EntityId into TransactionId. PerformAction calls the
' four-argument ProcessInventoryDailyMessage with entity, item, date and type. A failure is logged
' with those identifiers and returned as an Error result, so the queue consumer never sees the
' exception. Queue sending comes from InventoryMessageBase.
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Model
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
<Serializable()> _
Public Class InventoryEntityDailyAdjustMessage
    Inherits InventoryMessageBase

    ''' <summary>
    ''' The service is resolved on each read, so a container registration change takes effect
    ''' without rebuilding the message.
    ''' </summary>
    Public ReadOnly Property InventoryProcessService() As IInventoryProcessService
        Get
            ' Retrieve Inventory Process Service
            Return Common.IoC.Resolve(Of IInventoryProcessService)()

        End Get
    End Property

    Private _adjustCountVariance As Boolean
    Public Property AdjustCountVariance() As Boolean
        Get
            Return _adjustCountVariance
        End Get
        Set(value As Boolean)
            _adjustCountVariance = value
        End Set
    End Property

    Private _adjustType As InventoryAdjustType
    ''' <summary>
    ''' There is no setter, so the value comes only from the full constructor; otherwise it stays at
    ''' the enum's zero value.
    ''' </summary>
    Public Overridable ReadOnly Property AdjustType As InventoryAdjustType
        Get
            Return _adjustType
        End Get
    End Property


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(entityID As Integer, itemID As Long, adjustDate As DateTime, adjustType As InventoryAdjustType, adjustCountVariance As Boolean)
        Me.AdjustDate = adjustDate
        _adjustType = adjustType
        Me.EntityId = entityID
        Me.ItemID = itemID
        Me.AdjustCountVariance = adjustCountVariance

        ' Set generic Inventory Message fields
        Me.PolledDate = Me.AdjustDate

        ' TransactionId mirrors the entity ID, so entity 7 yields transaction ID 7.
        Me.TransactionId = Me.EntityId
    End Sub

    Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
        ' The result stays Succeeded unless the service throws.
        Dim res As ActionResult = ActionResult.Succeeded
        Try
            ' This uses the item-level daily overload and passes ItemID. The entity-wide message
            ' calls a different overload that has no item.
            InventoryProcessService.ProcessInventoryDailyMessage(EntityId, ItemID, AdjustDate, AdjustType)
        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.Default, "{0} (EntityID:{1},ItemID:{2},AdjustDate:{3:yyyy-MM-dd HH:mm:ss}) - Exception processing Inventory Adjust Message: {4}", Me.MessageTypeDescription, Me.EntityId, Me.ItemID, Me.AdjustDate, ex.ToString())
            res = ActionResult.Error
        End Try
        Return res
    End Function

    <System.Xml.Serialization.XmlIgnore()> _
    Public Overrides ReadOnly Property DataSource() As System.Collections.IList
        Get
            Return MessageUtility.PropertyList(Me)
        End Get
    End Property
End Class

End Namespace
