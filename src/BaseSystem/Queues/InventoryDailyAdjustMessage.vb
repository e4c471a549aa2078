' A queue message asking the inventory process service for a whole-entity daily adjustment on a
' date. Unlike the item-level message, it carries no item ID of its own and adds a
' DataInitialization flag. The constructor mirrors AdjustDate into PolledDate and EntityId into
' TransactionId, as the other inventory messages do. PerformAction resolves the service on each
' call, logs any failure and returns an Error result instead of throwing.
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Model
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
<Serializable()> _
Public Class InventoryDailyAdjustMessage
    Inherits InventoryMessageBase

    Public ReadOnly Property InventoryProcessService() As IInventoryProcessService
        Get
            ' Retrieve Inventory Process Service
            Return Common.IoC.Resolve(Of IInventoryProcessService)()

        End Get
    End Property

    ''' <summary>
    ''' Assigning Nothing gives the enum's zero value. Only the full constructor changes it, because
    ''' the property is read-only.
    ''' </summary>
    Private _adjustType As InventoryAdjustType = Nothing

    Public Overridable ReadOnly Property AdjustType As InventoryAdjustType
        Get
            Return _adjustType
        End Get
    End Property

    ''' <summary>
    ''' This backing field is assigned directly by the constructor and through the overridable
    ''' property by everyone else.
    ''' </summary>
    Private _dataInitalization As Boolean = False
    Public Overridable Property DataInitialization As Boolean
        Get
            Return _dataInitalization
        End Get
        Set(value As Boolean)
            _dataInitalization = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' MyBase.New is called explicitly here, and the fields are set after it, so the base defaults
    ''' are overwritten.
    ''' </summary>
    Public Sub New(entityID As Integer, adjustDate As DateTime, adjustType As InventoryAdjustType, dataInitialization As Boolean)
        MyBase.New()
        Me.AdjustDate = adjustDate
        _adjustType = adjustType
        Me.EntityId = entityID
        _dataInitalization = dataInitialization

        ' Set generic Inventory Message fields
        Me.PolledDate = Me.AdjustDate

        Me.TransactionId = Me.EntityId
    End Sub

    Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
        Dim res As ActionResult = ActionResult.Succeeded
        Try
            ' This daily call passes no item ID; the entity, date, type and initialization flag
            ' are all that reach the service.
            InventoryProcessService.ProcessInventoryDailyMessage(EntityId, AdjustDate, AdjustType, DataInitialization)
        Catch ex As Exception
            ' Any exception is logged with the entity and date, and the message result becomes
            ' Error.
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
