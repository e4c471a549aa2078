Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Data
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

' An event raised fans out to the tasks registered for it; the test does the task server's part.
' Seeded ids: entities 760-789, others 7600-7899 (vendor and supply order 0: those of an event raised without keys).
Public Class EventJobTests

    ''' <summary>
    ''' Runs before each test, since xUnit builds a new instance for every test, so each test starts
    ''' from the same rows. Task 7601 runs OrderConfirmationVerificationTask on event 40 through
    ''' queue 7 and is registered for entity 760 only. The vendor and the supply order are inserted
    ''' as 7600 and then renumbered to 0. Ids 0 and 7600 are deleted first so the seed can run
    ''' again. The whole-day window with response time 0, plus the OrderNotConfirmed notification
    ''' for entity 760, are the settings under which the task's run sends the mail the first test
    ''' reads.
    ''' </summary>
    Public Sub New()
        Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, EventID, QueueNumber) VALUES (7601, 'Events order check', 'OrderConfirmationVerificationTask', 40, 7);" &
            "DELETE FROM ServiceMethodTaskEntity WHERE NameId = 7601; INSERT INTO ServiceMethodTaskEntity VALUES (7601, 760);" &
            "DELETE FROM TaskQueueMessage WHERE TaskNameID = 7601; DELETE FROM Vendor WHERE VendorID IN (0, 7600);" &
            "INSERT INTO Vendor (VendorID, VendorName, OrderConfirmationProcessStartTime, OrderConfirmationProcessEndTime, OrderConfirmationProcessResponseTime) VALUES (7600, 'Events Vendor', '00:00', '23:59:59', 0);" &
            "UPDATE Vendor SET VendorID = 0 WHERE VendorID = 7600; REPLACE INTO Entity (EntityID, Entity) VALUES (760, 'Events Store');" &
            "REPLACE INTO TransactionSalesOrder (TransactionSalesOrderID, iEntry_dt) VALUES (7600, '2026-12-14 09:30'); DELETE FROM TransactionSupplyOrder WHERE iTransaction_num IN (0, 7600);" &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iRequired_dt, TransactionSalesOrderID) VALUES (7600, 760, '0', '2026-12-14', '2026-12-16', 7600);" &
            "UPDATE TransactionSupplyOrder SET iTransaction_num = 0 WHERE iTransaction_num = 7600; DELETE FROM AutoNotification WHERE EntityID = 760;" &
            "INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES (" & CInt(AutoNotification.AutoNotificationType.OrderNotConfirmed) & ", 760, 'store760@example.com')")
    End Sub

    <Fact>
    Public Sub RaisedEventQueuesItsTaskWhoseMessageRunsIt()
        Dim mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory
        ' Mail files from earlier runs are deleted, so the checks below see only mail sent during
        ' this test.
        Array.ForEach(IO.Directory.GetFiles(mails), AddressOf IO.File.Delete)
        ' The queue is opened before the event is raised. The "-7" suffix matches the seeded
        ' QueueNumber 7.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Task)}-7")
            EventDrivenHandlerService.RaiseQueueEvent(760, EventDrivenType.BankingClosed, #12/14/2026#, False)
            ' A row in status 1 named Banking Closed shows two things: BankingClosed matched the
            ' seeded EventID 40, and entity 760 passed the task's entity check.
            Assert.Equal("1 Banking Closed", Sql("SELECT CONCAT(Status, ' ', EventName) FROM TaskQueueMessage WHERE TaskNameID = 7601 AND EntityID = 760"))
            queue.Formatter = New BinaryMessageFormatter()
            Dim message = queue.Receive(TimeSpan.FromSeconds(10))
            ' The test plays the task server's part here: it casts the body to IMxMessage and runs
            ' it. The run reports Unknown, yet it still sends the mail and marks the row
            ' Processed.
            Assert.Equal(ActionResult.Unknown, DirectCast(message.Body, IMxMessage).PerformAction(message, Nothing))
        End Using
        ' The texts of all mail files are joined, so the checks hold whatever the file names or
        ' their number.
        Dim mail As String = String.Concat(IO.Directory.GetFiles(mails).Select(AddressOf IO.File.ReadAllText))
        Assert.Contains("Order Confirmation not received from Events Vendor", mail)
        Assert.Contains("Store: Events Store", mail)
        Assert.Equal(CLng(TaskQueueMessageStatus.Processed), CLng(Sql("SELECT Status FROM TaskQueueMessage WHERE TaskNameID = 7601 AND EntityID = 760")))
    End Sub

    <Fact>
    Public Sub TaskNotRegisteredForTheEntityIsAuditedNotQueued()
        ' Entity 761 is not in ServiceMethodTaskEntity, so the raise is audited with
        ' IsEntityIncluded False. Counting before and after keeps audit rows from earlier runs out
        ' of the check.
        Const Audited As String = "SELECT COUNT(*) FROM Audit WHERE AuditDetails LIKE 'Failed to queue Event Driven task. IsEntityIncluded:False, IsTaskReadyToBeQueued:True%'"
        Dim before = CLng(Sql(Audited))
        EventDrivenHandlerService.RaiseQueueEvent(761, EventDrivenType.BankingClosed, #12/14/2026#, False)
        ' The constructor removed every TaskQueueMessage row of task 7601, so any row found here
        ' would have come from this raise.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM TaskQueueMessage WHERE TaskNameID = 7601")))
        Assert.Equal(before + 1, CLng(Sql(Audited)))
    End Sub

End Class
