' Checks whether a vendor has acknowledged a supply order and, if not, sends an OrderNotConfirmed
' auto notification. Validate accepts a queued task only when the vendor has both a start time and
' an end time that parse as TimeSpan. GetTaskExecutionTime decides when the check runs: it starts
' from a configured delay, then moves the time by the vendor's response seconds and fits it into
' the vendor's daily window. PerformAction later loads the supply order by the task's LongKey,
' stops if it is missing or already acknowledged, and otherwise builds the notice title and body
' from the order, store and matching sales order.
Imports System.Text

Public Class OrderConfirmationVerificationTask
    Implements Interfaces.IEventDrivenTask

    Public Overrides Function ToString() As String
        Return Me.TaskName
    End Function

    Public Sub PerformAction(ByVal queueTask As Brinofen.BusinessObjects.TaskQueueMessage, ByVal taskController As RENVATEC.Utilities.ITaskController) Implements Interfaces.IEventDrivenTask.PerformAction

        ' A task without a LongKey looks up order 0, because GetValueOrDefault supplies 0.
        Dim supplyOrder = TransactionSupplyOrderService.GetSupplyOrder(queueTask.LongKey.GetValueOrDefault(), Nothing)
        If supplyOrder Is Nothing Then
            Return
        End If
        ' Any nonzero acknowledgement counts as confirmed, so no notice is sent.
        If supplyOrder.DistributionVendorAcknowledge <> 0 Then
            Return
        End If

        Dim entity As BusinessObjects.Entity = EntityService.GetEntityByEntityID(supplyOrder.EntityID, True)
        ' The sales order is found through the supply order's transaction number; its entry time
        ' appears in the notice body.
        Dim salesOrder As BusinessObjects.TransactionSalesOrder = TransactionSalesOrderService.GetByTransactionSupplyOrderID(supplyOrder.iTransaction_num)

        Dim noticeTitle = String.Format("Order Confirmation not received from {0} on {1}", supplyOrder.sVendor_nm, Date.Today.ToString("d"))
        Dim noticeBody As StringBuilder = New StringBuilder()
        noticeBody.AppendFormat("{0}{1}--------------------------{2}", "Order Confirmation was not received", vbCrLf, vbCrLf)
        noticeBody.AppendLine()
        noticeBody.AppendFormat("Store: {0}{1}", entity.Entity, vbCrLf)
        noticeBody.AppendFormat("Vendor: {0}{1}", supplyOrder.sVendor_nm, vbCrLf)
        noticeBody.AppendFormat("Order Number: {0}{1}", supplyOrder.iTransaction_num, vbCrLf)
        noticeBody.AppendFormat("Order Entry Time: {0}{1}", salesOrder.iEntry_dt.ToString("f"), vbCrLf)
        noticeBody.AppendFormat("Order Required Date: {0}{1}", supplyOrder.iRequired_dt.ToString("d"), vbCrLf)
        ' The notice goes to the queue task's EntityID, not to the supply order's EntityID.
        AutoNotificationService.SendAutoNotificationByNoticeType(Brinofen.BusinessObjects.AutoNotification.AutoNotificationType.OrderNotConfirmed, noticeTitle, noticeBody.ToString, 0, queueTask.EntityID)
    End Sub

    Public Function TaskName() As String Implements Interfaces.IEventDrivenTask.TaskName
        Return "Order Confirmation Verification"
    End Function

    Public Function Validate(ByVal queueTask As BusinessObjects.TaskQueueMessage) As Boolean Implements Interfaces.IEventDrivenTask.Validate

        ' Validate returns False when either window time is empty or fails to parse. A missing
        ' vendor makes the property access throw inside the Try, which is also caught and returns
        ' False.
        Dim result As Boolean = True
        Dim emailParams = VendorService.GetVendorByVendorID(queueTask.VendorID.GetValueOrDefault())
        Try

            If String.IsNullOrEmpty(emailParams.OrderConfirmationProcessStartTime) OrElse _
                    String.IsNullOrEmpty(emailParams.OrderConfirmationProcessEndTime) Then
                result = False
            Else
                ' The parsed values are discarded; parsing only proves the format, e.g. "07:30"
                ' passes while unparseable text throws and ends in False.
                Dim orderConfirmationProcessStartTime = TimeSpan.Parse(emailParams.OrderConfirmationProcessStartTime)
                Dim orderConfirmationProcessEndTime = TimeSpan.Parse(emailParams.OrderConfirmationProcessEndTime)
            End If
        Catch ex As Exception
            result = False
        End Try
        Return result
    End Function

    Public Function GetTaskExecutionTime(ByVal queueTask As BusinessObjects.TaskQueueMessage) As Date Implements Interfaces.IEventDrivenTask.GetTaskExecutionTime
        Dim currentPostTime = DateTime.Now

        Dim executionTime = currentPostTime
        ' Without a matching task definition the delay is zero and execution defaults to now.
        Dim task = EventTaskQueueService.GetEventDrivenServiceMethodTaskById(queueTask.TaskNameID, Nothing)
        If task IsNot Nothing Then
            executionTime = currentPostTime.AddSeconds(task.DelaySeconds)
        End If
        Dim emailParams = VendorService.GetVendorByVendorID(queueTask.VendorID.GetValueOrDefault())
        ' A vendor window replaces the task delay: the run is set to now plus the vendor's
        ' response seconds, then fitted into the window below.
        If emailParams IsNot Nothing AndAlso Not String.IsNullOrEmpty(emailParams.OrderConfirmationProcessStartTime) AndAlso Not String.IsNullOrEmpty(emailParams.OrderConfirmationProcessEndTime) Then
            executionTime = currentPostTime.AddSeconds(emailParams.OrderConfirmationProcessResponseTime)

            Dim dailyStart = TimeSpan.Parse(emailParams.OrderConfirmationProcessStartTime)
            Dim dailyEnd = TimeSpan.Parse(emailParams.OrderConfirmationProcessEndTime)


            ' Same-day window. With start 08:00, end 18:00 and 1800 response seconds, a post at
            ' 17:45 gives 18:15, which is out of range, so the run moves to 08:30 the next day; a
            ' post at 06:00 moves to 08:30 the same day. When start equals end, neither branch
            ' runs and now plus the response seconds stands.
            If dailyStart < dailyEnd Then
                Dim allowedTimeSpan As New Common.Utils.TimeRange(dailyStart, dailyEnd)
                If Not allowedTimeSpan.IsInRange(currentPostTime.TimeOfDay) OrElse Not allowedTimeSpan.IsInRange(executionTime.TimeOfDay) Then
                    If currentPostTime <= currentPostTime.Date + dailyStart Then
                        executionTime = currentPostTime.Date + dailyStart
                        executionTime = executionTime.AddSeconds(emailParams.OrderConfirmationProcessResponseTime)
                    Else
                        executionTime = currentPostTime.Date
                        executionTime = executionTime.AddDays(1) + dailyStart
                        executionTime = executionTime.AddSeconds(emailParams.OrderConfirmationProcessResponseTime)
                    End If
                End If
            ElseIf dailyStart > dailyEnd Then
                Dim allowedTimeSpan1 As New Common.Utils.TimeRange(New TimeSpan(0, 0, 0), dailyEnd)
                Dim allowedTimeSpan2 As New Common.Utils.TimeRange(dailyStart, New TimeSpan(24, 0, 0))

                If allowedTimeSpan1.IsInRange(currentPostTime.TimeOfDay) AndAlso allowedTimeSpan1.IsInRange(executionTime.TimeOfDay) _
                    OrElse allowedTimeSpan2.IsInRange(currentPostTime.TimeOfDay) AndAlso allowedTimeSpan2.IsInRange(executionTime.TimeOfDay) _
                        OrElse allowedTimeSpan2.IsInRange(currentPostTime.TimeOfDay) AndAlso allowedTimeSpan1.IsInRange(executionTime.TimeOfDay) Then
                    executionTime = currentPostTime.AddSeconds(emailParams.OrderConfirmationProcessResponseTime)
                Else
                    executionTime = currentPostTime.Date + dailyStart
                    executionTime = executionTime.AddSeconds(emailParams.OrderConfirmationProcessResponseTime)
                End If
            End If

        End If

        Return executionTime
    End Function
End Class
