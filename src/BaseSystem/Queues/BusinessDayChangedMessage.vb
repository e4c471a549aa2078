' Carries a business-day change for one entity and date through the BusinessDayChanged queue. When
' the message is processed, it brings inventory data in line with that day. A sender builds it
' with the entity-and-day constructor and calls Send. The receiving side calls PerformAction,
' which works through the lazily resolved inventory process service and then the inventory
' service. EntityId and PolledDate drive the work itself; TransactionId and UserInfo only appear
' in the audit text.
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Common
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
   <Serializable>
   Public Class BusinessDayChangedMessage
      Implements IMxMessage



      ''' <summary>
      ''' Marked NonSerialized so the resolved service never travels with the queued message; after
      ''' deserialization the field starts as Nothing and the property below resolves it again on
      ''' first use.
      ''' </summary>
      <NonSerialized>
      Private _inventoryProcessService As Brinofen.Inventory.Services.Interfaces.IInventoryProcessService
      Public ReadOnly Property InventoryProcessService As Brinofen.Inventory.Services.Interfaces.IInventoryProcessService
         Get
            If _inventoryProcessService Is Nothing Then
               ' Resolved from the IoC container only on first access and then reused for the
               ' lifetime of this message instance.
               _inventoryProcessService = Brinofen.Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.IInventoryProcessService)
            End If
            Return _inventoryProcessService
         End Get
      End Property

      ''' <summary>
      ''' The description is the name of the BusinessDayChanged queue type, the same type Send uses.
      ''' </summary>
      Public Overridable ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
         Get
            Return Brinofen.MessageQueuing.Queues.MxQueueType.BusinessDayChanged.ToString()
         End Get
      End Property

      ''' <summary>
      ''' Stays "Unknown" unless a caller sets it; nothing in this class assigns it.
      ''' </summary>
      <CLSCompliant(False)>
      Public Property DatabaseName() As String = "Unknown" Implements IMxMessage.DatabaseName


      Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
         Get
            Return MessageUtility.PropertyList(Of BusinessDayChangedMessage)(Me)
         End Get
      End Property

      Public Property EntityId() As Integer Implements IMxMessage.EntityId

      Public Property PolledDate() As Date Implements IMxMessage.PolledDate

      Public Property TransactionId() As Long = 0 Implements IMxMessage.TransactionId

      Public Sub TransformEntityId(id As Integer) Implements IMxMessage.TransformEntityId
         ' _entityId is the backing field of the EntityId auto-property, since Visual Basic names
         ' are case-insensitive, so the new id is what PerformAction later uses.
         _entityId = id
      End Sub

      <CLSCompliant(False)>
      Public Property UserInfo() As String = String.Empty Implements IMxMessage.UserInfo

      Public Overridable Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
         Try
            ' Runs before the correction below; both calls work on the same entity and polled
            ' date.
            InventoryProcessService.UpdateAllApplyDatesToInsideBusinessDayFor(_entityId, _polledDate)
            ' Nothing means no reprocessing is needed and Success is returned straight away; a
            ' value is the date from which daily stock processing is reset below.
            Dim dateToReprocess As Date? = InventoryProcessService.CorrectBusinessDayReturnMinDateToCorrect(_entityId, _polledDate)
            If dateToReprocess.HasValue Then
               ' The audit entry is written only when this Logging setting is on; the reset below
               ' runs either way.
               If AppSettingsService.GetAppSettingBySettingNameAndKey("Logging", "BlockDailyStockBalanceEnabled") Then
                  InventoryService.AuditMessage(EntityId, AuditItem.AuditCategory.HistoricalDataChange, AuditItem.AuditEvent.BusinessDayChangedProcessingRan, "Business Day Changed", $"BusinessDayChanged moved the apply date for a transaction: Entity {EntityId}, PolledDate {PolledDate}, TransactionID {TransactionId}, User {UserInfo}", Nothing)
               End If
               InventoryService.ResetDailyStockProcessing(_entityId, dateToReprocess.Value)
            End If
            Return ActionResult.Success
         Catch ex As Exception
            ' Any exception from the service calls goes to the Service Policy handler and is then
            ' logged with the entity and date before the method reports Error.
            Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
            MxLogger.LogError(MxLogger.LogCategory.MqDistributor, "Error: Business Day Changed Message - Processing Failed (EntityID:[{0}] Date:[{1}])", _entityId, _polledDate)
            Return ActionResult.Error
         End Try
      End Function


#Region " Constructors "

      Public Sub New()

      End Sub

      ''' <summary>
      ''' Sets the backing fields directly; the day given here becomes PolledDate, the day
      ''' PerformAction corrects.
      ''' </summary>
      Public Sub New(entityID As Integer, businessDay As Date)
         _entityId = entityID
         _polledDate = businessDay
      End Sub

      Public Sub Compress() Implements IMxMessage.Compress
         ' Nothing to compress.
      End Sub

      Public Sub Decompress()
         ' Nothing to decompress.
      End Sub

      Public ReadOnly Property QueueNumber() As Integer
         Get
            ' Always 1, so Send puts every message of this type on the same queue number.
            Return 1
         End Get
      End Property

      Public Function Send(Optional priority As System.Messaging.MessagePriority = System.Messaging.MessagePriority.Normal) As Boolean
         ' Sends this instance on the BusinessDayChanged queue type with queue number 1 and the
         ' given priority, returning the Boolean from MessageUtility.Send.
         Return MessageUtility.Send(Me, Brinofen.MessageQueuing.Queues.MxQueueType.BusinessDayChanged, QueueNumber, priority, Nothing)
      End Function

#End Region 'Constructors

   End Class

End Namespace
