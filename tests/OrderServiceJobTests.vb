Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues

' The jobs of the order service that the container gives the scheduled tasks (MxConnectOrderService), run as
' the task server runs them: the auto-receive and scheduled purchase order tasks queued by EventTaskQueueService
' and run from their TaskMessage, the scheduled sales orders by ServiceMethodTaskService's task name.
' Seeded ids: entity 18000, others 180000-180199 (tasks and their events 180001-180002, queue 18).
Public Class OrderServiceJobTests

    ''' <summary>
    ''' Spliced into the SQL text unquoted, so the database server evaluates it and the action item
    ''' instance and tracker carry the day the test runs; quoting it would store the literal text
    ''' instead.
    ''' </summary>
    Private Const Today As String = "CURDATE()"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this clears and reseeds everything under
    ''' entity 18000 before every test. Detail rows are deleted before their headers. Entity and
    ''' ServiceMethodTask use REPLACE so a rerun doesn't collide on their keys. Vendor A gets a
    ''' store link with an auto-receive delay and Vendor B gets none. Both task names map to queue
    ''' 18, which RaiseAndRunTask reads, and both are linked to entity 18000 through
    ''' ServiceMethodTaskEntity.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE EntityID = 18000; DELETE FROM TransactionSupplyOrder WHERE EntityID = 18000;" &
            "DELETE FROM TransactionSalesOrderDetail WHERE EntityID = 18000; DELETE FROM TransactionSalesOrder WHERE EntityID = 18000;" &
            "DELETE FROM TaskQueueMessage WHERE TaskNameID IN (180001, 180002); DELETE FROM ScheduledOrderTracker WHERE ScheduledOrderTrackerID = 180002;" &
            "DELETE FROM ActionItemInstance WHERE ActionItemInstanceID IN (180000, 180002); DELETE FROM ActionItem WHERE ActionItemID IN (180000, 180002);" &
            "DELETE FROM Vendor WHERE VendorID IN (180000, 180001); DELETE FROM VendorEntity WHERE EntityID = 18000; DELETE FROM Item WHERE ItemID IN (180000, 180001, 180002);" &
            "REPLACE INTO Entity (EntityID, Entity) VALUES (18000, 'Order Service Store');" &
            "INSERT INTO Vendor (VendorID, VendorName) VALUES (180000, 'Order Service Vendor A'), (180001, 'Order Service Vendor B');" &
            "INSERT INTO VendorEntity (VendorID, EntityID, AutoReceiveDelayMinutes) VALUES (180000, 18000, 90);" &
            "INSERT INTO Item (ItemID, Description) VALUES (180000, 'OS Milk'), (180001, 'OS Bread'), (180002, 'OS Eggs');" &
            "REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, EventID, QueueNumber) VALUES (180001, 'Order service auto receive', 'AutoReceiveOrderTask', 180001, 18)," &
            " (180002, 'Order service scheduled order', 'ScheduledPurchaseOrderTask', 180002, 18);" &
            "DELETE FROM ServiceMethodTaskEntity WHERE NameId IN (180001, 180002); INSERT INTO ServiceMethodTaskEntity (NameId, EntityID) VALUES (180001, 18000), (180002, 18000)")
    End Sub

    ''' <summary>Raises the event with the keys, as EventDrivenHandlerService does, and runs the task message that arrives on the task's queue.</summary>
    Private Shared Sub RaiseAndRunTask(ByVal eventId As Long, ByVal longKey As Long, ByVal vendorId As Long)
        ' The "-18" suffix matches the QueueNumber 18 seeded for both tasks. Using closes the
        ' queue even when an assertion throws.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Task)}-18")
            ' LongKey is the order the task works on. BusinessDay is set to the day before today.
            EventTaskQueueService.SendQueueMessage(New TaskQueueMessage() With {.EventID = eventId, .EventName = "Order service", .EntityEventTime = Date.Now, .EntityID = 18000,
                .BusinessDay = Date.Today.AddDays(-1), .VendorID = vendorId, .LongKey = longKey})
            ' The formatter has to be set before Receive so the body deserialises into the object
            ' that implements IMxMessage.
            queue.Formatter = New BinaryMessageFormatter()
            ' Waits up to ten seconds. If nothing arrives in that time, Receive throws a
            ' MessageQueueException, which fails the test.
            Dim message = queue.Receive(TimeSpan.FromSeconds(10))
            ' Runs the received task in this process with no transaction. The test expects
            ' ActionResult.Unknown as the outcome of a completed run.
            Assert.Equal(ActionResult.Unknown, DirectCast(message.Body, IMxMessage).PerformAction(message, Nothing))
        End Using
    End Sub

    ''' <summary>
    ''' The template has three lines: milk 4 and bread 0 for vendor A, and eggs 2 at conversion rate
    ''' 12 for vendor B. The action item instance links the template to the weekly order.
    ''' </summary>
    <Fact>
    Public Sub ScheduledPurchaseOrderTaskPlacesTheTemplateAsOneSupplyOrderAVendorAndCountsItApplied()
        Sql("INSERT INTO TransactionSalesOrder (TransactionSalesOrderID, EntityID, sStatus, iEntry_dt, iRequired_dt) VALUES (180000, 18000, 'Unprocessed', '2026-12-14', '2026-12-16 09:00');" &
            "INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderDetailID, TransactionSalesOrderID, EntityID, VendorID, ItemID, sDescription, fOrdered_qty, mUnitPrice_amt, fConversionRate) VALUES" &
            " (180000, 180000, 18000, 180000, 180000, 'OS Milk', 4, 1.50, 1), (180001, 180000, 18000, 180000, 180001, 'OS Bread', 0, 2, 1), (180002, 180000, 18000, 180001, 180002, 'OS Eggs', 2, 3, 12);" &
            "INSERT INTO ActionItem (ActionItemID, ActionTypeID, EntityID, Title, OrderCutoffMinutes) VALUES (180000, 2, 18000, 'OS weekly order', 600);" &
            "INSERT INTO ActionItemInstance (ActionItemInstanceID, ActionItemID, EntityID, ActionItemDate, Status, TransactionSalesOrderID) VALUES (180000, 180000, 18000, '2026-12-14', 2, 180000)")
        ' VendorID is 0 here because the template covers lines of both vendors.
        RaiseAndRunTask(180002, 180000, 0)
        ' Expects one supply order per vendor, in vendor-code order, each holding one line. The
        ' zero-quantity bread line is left out. The eggs line shows 24 inventory units (2 ordered
        ' × 12). Milk at conversion rate 1 has equal quantities, so the query prints no bracket
        ' for it.
        Assert.Equal("180000 Open 1: 180000 x 4.0000 | 180001 Open 1: 180002 x 2.0000 (24.0000)", Sql("SELECT GROUP_CONCAT(CONCAT(o.sVendor_cd, ' ', o.sStatus, ' ', (SELECT COUNT(*) FROM TransactionSupplyOrderDetail c WHERE c.iTransaction_num = o.iTransaction_num), ': '," &
            " d.ItemID, ' x ', d.fOrdered_qty, IF(d.fInIVUnit_qty = d.fOrdered_qty, '', CONCAT(' (', d.fInIVUnit_qty, ')'))) ORDER BY o.sVendor_cd SEPARATOR ' | ')" &
            " FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.TransactionSalesOrderID = 180000 AND o.EntityID = 18000"))
        ' Placing the template moves it to Processed and raises AppliedCount from nothing to 1.
        Assert.Equal("Processed 1", Sql("SELECT CONCAT(sStatus, ' ', AppliedCount) FROM TransactionSalesOrder WHERE TransactionSalesOrderID = 180000"))
        ' The task row recorded for this template must end as Processed, which shows the run went
        ' through the queue path.
        Assert.Equal(CLng(TaskQueueMessageStatus.Processed), CLng(Sql("SELECT Status FROM TaskQueueMessage WHERE TaskNameID = 180002 AND LongKey = 180000")))
    End Sub

    <Fact>
    Public Sub TemplateAlreadyProcessedIsNotPlacedAgain()
        ' The template is already Processed with AppliedCount 1. This test never reads the queue,
        ' because it expects no task row to be recorded at all.
        Sql("INSERT INTO TransactionSalesOrder (TransactionSalesOrderID, EntityID, sStatus, iEntry_dt, iRequired_dt, AppliedCount) VALUES (180001, 18000, 'Processed', '2026-12-14', '2026-12-16', 1);" &
            "INSERT INTO TransactionSalesOrderDetail (TransactionSalesOrderDetailID, TransactionSalesOrderID, EntityID, VendorID, ItemID, fOrdered_qty) VALUES (180003, 180001, 18000, 180000, 180000, 5)")
        ' EventName and VendorID are left unset, and BusinessDay is today rather than the day
        ' before.
        EventTaskQueueService.SendQueueMessage(New TaskQueueMessage() With {.EventID = 180002, .EntityEventTime = Date.Now, .EntityID = 18000, .BusinessDay = Date.Today, .LongKey = 180001})
        ' Expects SendQueueMessage to skip an already processed template. Together with the next
        ' two asserts, it checks that no supply order appears and AppliedCount stays at 1.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM TaskQueueMessage WHERE TaskNameID = 180002")))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM TransactionSupplyOrder WHERE TransactionSalesOrderID = 180001")))
        Assert.Equal(1, CInt(Sql("SELECT AppliedCount FROM TransactionSalesOrder WHERE TransactionSalesOrderID = 180001")))
    End Sub

    <Fact>
    Public Sub AutoReceiveOrderTaskReceivesTheOpenOrderInFull()
        ' Order 180100 is open for vendor A (code '180000') with one line of 3. Its own id and its
        ' sales-order id are both 180100, so this test can't tell which of the two the task reads
        ' from LongKey.
        Sql("INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iRequired_dt, sStatus, TransactionSalesOrderID) VALUES (180100, 18000, '180000', '2026-12-13', '2026-12-14 09:00', 'Open', 180100);" &
            "INSERT INTO TransactionSupplyOrderDetail (TransactionSupplyOrderDetailID, iTransaction_num, EntityID, ItemID, fOrdered_qty) VALUES (180100, 180100, 18000, 180000, 3)")
        RaiseAndRunTask(180001, 180100, 180000)
        ' A full receive sets the shipped quantity to the ordered 3 and stamps the order with the
        ' fixed receiver text and the AUTOMATIC auto status.
        Assert.Equal("Received AUTO-RECEIVED " & CInt(Brinofen.Ordering.BusinessObjects.SupplyOrderAutoStatus.AUTOMATIC) & " 3.0000",
            Sql("SELECT CONCAT(o.sStatus, ' ', o.ReceivedBy, ' ', o.SupplyOrderAutoStatus, ' ', d.fShipped_qty) FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.iTransaction_num = 180100"))
        Assert.Equal(CLng(TaskQueueMessageStatus.Processed), CLng(Sql("SELECT Status FROM TaskQueueMessage WHERE TaskNameID = 180001 AND LongKey = 180100")))
    End Sub

    <Fact>
    Public Sub ScheduledOrderCreationCreatesTheActionItemsSalesOrderOnceAndLinksIt()
        ' The blank-order action item is for vendor B with a cutoff of 0. The instance (status 1)
        ' and the tracker (status 0) are both dated today through the raw CURDATE() text.
        Sql("INSERT INTO ActionItem (ActionItemID, ActionTypeID, EntityID, Title, OrderTypeID, VendorID, OrderClassID, OrderCutoffMinutes) VALUES (180002, 2, 18000, 'OS scheduled order', " & CInt(OrderType.OrderTypes.BlankOrder) & ", 180001, 1, 0);" &
            "INSERT INTO ActionItemInstance (ActionItemInstanceID, ActionItemID, EntityID, ActionItemDate, OriginalDate, Status, Title) VALUES (180002, 180002, 18000, " & Today & ", " & Today & ", 1, 'OS scheduled order');" &
            "INSERT INTO ScheduledOrderTracker (ScheduledOrderTrackerID, ActionItemInstanceID, OrderDate, Status) VALUES (180002, 180002, " & Today & ", 0)")
        ' The method is run three times: twice by its short name and once with the
        ' "Brinofen.Services:" prefix. The assertions below require a single sales order, so the
        ' second and third runs must find the instance already ordered.
        ServiceMethodTaskService.RunServiceMethod("ScheduledOrderCreationService.CreateSalesOrdersFromSchedule", Nothing, New TaskController())
        ServiceMethodTaskService.RunServiceMethod("ScheduledOrderCreationService.CreateSalesOrdersFromSchedule", Nothing, New TaskController())
        ServiceMethodTaskService.RunServiceMethod("Brinofen.Services:ScheduledOrderCreationService.CreateSalesOrdersFromSchedule", Nothing, New TaskController())
        ' The constructor removed every sales order of entity 18000, so the only row this can read
        ' is one created above.
        Dim orderId = CLng(Sql("SELECT TransactionSalesOrderID FROM TransactionSalesOrder WHERE EntityID = 18000"))
        Assert.Equal("180001 Order Service Vendor B Unprocessed", Sql("SELECT CONCAT(VendorID, ' ', VendorName, ' ', sStatus) FROM TransactionSalesOrder WHERE TransactionSalesOrderID = " & orderId))
        ' The instance must point at the new order and move to the Ordered status.
        Assert.Equal(orderId & " " & CInt(ActionItemInstance.StatusType.Ordered), Sql("SELECT CONCAT(TransactionSalesOrderID, ' ', Status) FROM ActionItemInstance WHERE ActionItemInstanceID = 180002"))
        ' Exactly one audit row with this text: a repeat run that wrote a second audit would fail
        ' here.
        Assert.Equal(1L, CLng(Sql("SELECT COUNT(*) FROM Audit WHERE AuditDetails = 'Sales Order created from Schedule. SalesOrderId: " & orderId & ", EntityID: 18000, ActionItemID: 180002, ActionItemInstanceID: 180002'")))
    End Sub

End Class
