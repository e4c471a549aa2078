' A queue message asking the stock count process service to process one item at one entity on a
' date, using a given process type. The full constructor also copies AdjustDate into PolledDate
' and EntityId into TransactionId, like the inventory adjust messages. PerformAction resolves the
' service from the IoC container on each call and forwards the four values. Failures are logged
' and returned as an Error result. Its log line names the ProcessType, while the other inventory
' messages name their MessageTypeDescription.
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Model
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues

<Serializable()> _
Public Class StockCountMessage
    Inherits InventoryMessageBase

    ''' <summary>
    ''' The service is resolved from the container on every read, and nothing is cached on the
    ''' message.
    ''' </summary>
    Public ReadOnly Property StockCountProcessService() As IStockCountProcessService
        Get
            ' Resolve the interface to the inventory service
            Return Common.IoC.Resolve(Of IStockCountProcessService)()
        End Get
    End Property

    Private _processType As StockCountProcessType
    Public Property ProcessType As StockCountProcessType
        Get
            Return _processType
        End Get
        Set(value As StockCountProcessType)
            _processType = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Unlike the adjust messages, ProcessType has a public setter and is assigned through the
    ''' property.
    ''' </summary>
    Public Sub New(entityID As Integer, itemID As Long, adjustDate As DateTime, processType As StockCountProcessType)
        Me.AdjustDate = adjustDate
        Me.ProcessType = processType
        Me.EntityId = entityID
        Me.ItemID = itemID
        ' Set generic Inventory Message fields
        Me.PolledDate = Me.AdjustDate
        Me.TransactionId = Me.EntityId
    End Sub


    Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
        ' The result starts as Succeeded and only an exception turns it into Error.
        Dim res As ActionResult = ActionResult.Succeeded
        Try
            StockCountProcessService.ProcessStockCountMessage(EntityId, ItemID, AdjustDate, ProcessType)
        Catch ex As Exception
            ' The ProcessType name is the first log argument, so the log shows which stock count
            ' step failed.
            MxLogger.LogError(MxLogger.LogCategory.Default, "{0} (EntityID:{1},ItemID:{2},AdjustDate:{3:yyyy-MM-dd HH:mm:ss}) - Exception processing Stock Count Message: {4}", ProcessType.ToString(), Me.EntityId, Me.ItemID, Me.AdjustDate, ex.ToString())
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
