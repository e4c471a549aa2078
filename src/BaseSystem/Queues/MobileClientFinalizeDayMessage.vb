' Queues a finalize-day request identified by a banking close id and, when processed, raises the
' queue events that start finalization for that close. PerformAction loads the banking close and
' keeps it in a one-item list, which GetDataSource then exposes. It raises BankingClosed, and when
' the banking date falls before the entity's current trading calendar day it also raises
' ResetDailyStockRecalculation.
Imports Brinofen.BusinessObjects
Imports Brinofen.Shared.Contracts
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxLogger
Imports Brinofen.MessageQueuing.Interfaces

Namespace BaseSystem.Queues
<System.Serializable()>
Public Class MobileClientFinalizeDayMessage
   Inherits MobileMessage

#Region " Public Properties "
   Public MessageDescription As String = "MobileFinalizeDay"

   Private Const DisplayDateFormat As String = "dd-MMM-yyyy"

   Public Sub New()

   End Sub

   Public Property BankingCloseId() As Long
      Get
         Return _bankingCloseId
      End Get
      Set(ByVal value As Long)
         _bankingCloseId = value
      End Set
   End Property

#End Region

   'Note: There should only ever be one object in the collection.
   Protected Overrides Function GetDataSource() As System.Collections.IList
      ' The list is filled only by PerformAction, so before processing this returns Nothing;
      ' afterwards it holds only the one loaded close.
      If _bankingCloseList IsNot Nothing Then
         Return _bankingCloseList.ToList()
      End If
      Return Nothing
   End Function

   Public Overrides Function PerformAction(message As System.Messaging.Message, taskController As ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult
      Dim retMessageResult As ActionResult = ActionResult.Success
      Try

         ' Looked up by BankingCloseId; the date and entity arguments are given the DATE_NULL and
         ' Long.MinValue values.
         _bankingClose = BankingCloseService.GetBankingCloseByBankingDateEntityIDorBankingCloseID(MxConstants.DATE_NULL, Long.MinValue, BankingCloseId, False)

         _bankingCloseList = New BankingCloseList()
         _bankingCloseList.Add(_bankingClose)


         _entity = EntityService.GetEntityByEntityID(_bankingClose.EntityID, True)

         ' Send a BankingClosed queue event to initiate finalization workflow
         EventDrivenHandlerService.RaiseQueueEvent(EntityId, QueueingEventTypeBase.BankingClosed, _bankingClose.BankingDate, False)

         ' Compares against the trading calendar day at the entity's local time. A close for a day
         ' before the current trading day also queues a stock recalculation from the banking date;
         ' a close for the current day raises only BankingClosed.
         If _bankingClose.BankingDate < MXDayService.GetCalendarDayForTradingTime(EntityId, EntityService.GetLocalEntityTime(EntityId), Nothing) Then
            EventDrivenHandlerService.RaiseQueueEvent(EntityId, QueueingEventTypeBase.ResetDailyStockRecalculation, _bankingClose.BankingDate, False)
         End If

      Catch ex As Exception
         LogError(RENVATEC.Utilities.MxLogger.LogCategory.MqDistributor, "exception:", ex.ToString())
         ' Any exception from the lookups or event raising is logged and reported as Error; events
         ' raised before the failure are not undone.
         retMessageResult = ActionResult.Error
      End Try

      Return retMessageResult

   End Function

   Private _bankingCloseId As Long
   Private _bankingClose As BankingClose
   Private _bankingCloseList As BankingCloseList
   Private _entity As Entity

End Class
End Namespace
