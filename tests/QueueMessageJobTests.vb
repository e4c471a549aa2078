Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

' The queue messages, each built as its caller builds it, sent through its real queue and taken off it as
' the task server does (binary for MessageUtility.Send, XML for MxMessageQueue(Of T)), then its PerformAction.
' Seeded ids: entities 25000-25999, others 250000-259999; queue number 25 where the test chooses one.
Public Class QueueMessageJobTests

    ''' <summary>
    ''' Each file in this directory is read as one sent mail. The constructor clears it and MailText
    ''' reads it, so a test's Contains checks see only mails written after its own setup.
    ''' </summary>
    Friend Const Mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this setup runs before each one. Old mail
    ''' files go, the two stores are written back with the fixed names that mail assertions quote,
    ''' and their notification subscriptions are removed, so a test sees only the addresses it adds
    ''' with Notify.
    ''' </summary>
    Public Sub New()
        ' Directory.GetFiles throws when the directory does not exist, which is the case before
        ' any mail has been written.
        If IO.Directory.Exists(Mails) Then Array.ForEach(IO.Directory.GetFiles(Mails), AddressOf IO.File.Delete)
        ' REPLACE INTO inserts or overwrites by key, so a rerun neither fails on a duplicate key
        ' nor keeps a renamed store.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (25000, 'Queues Store'), (25001, 'Queues Other Store');" &
            "DELETE FROM AutoNotification WHERE EntityID IN (25000, 25001)")
    End Sub

    ''' <summary>
    ''' Adds one subscription row, with the enum stored as its integer value. One store may hold
    ''' several rows of different notice types, as the forecast test adds three for store 25000.
    ''' </summary>
    Private Shared Sub Notify(ByVal noticeType As AutoNotificationType, ByVal entityId As Integer, ByVal address As String)
        Sql($"INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES ({CInt(noticeType)}, {entityId}, '{address}')")
    End Sub

    ''' <summary>
    ''' Joins every mail file's text in the order GetFiles lists them. Assertions can therefore only
    ''' check that a text appears somewhere, not which mail carries it or how many mails were
    ''' written.
    ''' </summary>
    Friend Shared Function MailText() As String
        Return String.Concat(IO.Directory.GetFiles(Mails).Select(AddressOf IO.File.ReadAllText))
    End Function

    ''' <summary>Empties the queue (one not made yet is made, empty), so that the next message received is the test's.</summary>
    Friend Shared Sub Drain(ByVal queueType As MxQueueType, ByVal number As Integer)
        ' The path is the queue type's base path followed by "-" and the number, the same form
        ' Process opens. Number 25 therefore drains the queue that SendAndProcess later reads.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(queueType)}-{number}")
            Try
                Do
                    ' With a zero timeout, Receive returns a waiting message at once or throws
                    ' MessageQueueException when none is left. That exception is the only way out
                    ' of the loop and is swallowed as the sign that the queue is empty.
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
        End Using
    End Sub

    ''' <summary>The task server's part: takes the next message off the queue and calls its PerformAction.</summary>
    Friend Shared Function Process(ByVal queueType As MxQueueType, ByVal number As Integer, Optional ByVal formatter As IMessageFormatter = Nothing) As ActionResult
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(queueType)}-{number}")
            ' The formatter must match how the sender serialized the body. Binary is the default
            ' for messages sent through MessageUtility.Send, and XML senders pass an
            ' XmlMessageFormatter that lists the body type.
            queue.Formatter = If(formatter, New BinaryMessageFormatter())
            ' Every wait inside ReceiveOwn is bounded, so a message that never arrives fails the
            ' test with a MessageQueueException instead of hanging it.
            Dim message = ReceiveOwn(queue)
            ' PerformAction gets both the raw Message and a fresh TaskController. Its ActionResult
            ' is returned unchanged, so each test can assert the exact member its message type
            ' reports.
            Return DirectCast(message.Body, IMxMessage).PerformAction(message, New TaskController())
        End Using
    End Function

    ''' <summary>The next message but the cache-clear control messages (XML, Highest priority) that services send meanwhile.</summary>
    Friend Shared Function ReceiveOwn(ByVal queue As MessageQueue) As Message
        Dim message As Message
        ' Only the Label is read while skipping. The XML bodies of control messages are therefore
        ' never deserialized by a binary formatter, since System.Messaging reads a body only when
        ' Body is accessed.
        Do
            ' Receive does not return Nothing here: after ten seconds with no message it throws,
            ' so the loop condition always has a message to test.
            message = queue.Receive(TimeSpan.FromSeconds(10))
        Loop While message.Label.StartsWith("Control:")
        Return message
    End Function

    ''' <summary>Sends the message as MessageUtility.Send does for a caller that picks the queue, and processes it.</summary>
    Private Function SendAndProcess(ByVal message As IMxMessage, Optional ByVal queueType As MxQueueType = MxQueueType.MobileClient) As ActionResult
        ' Queue number 25 is fixed for every message sent this way. Draining first keeps a message
        ' left by an earlier or failed test from being processed in its place.
        Drain(queueType, 25)
        ' Send's Boolean result is asserted, so a failed send stops the test here rather than
        ' showing up as a ten-second receive timeout in Process.
        Assert.True(MessageUtility.Send(message, queueType, 25))
        Return Process(queueType, 25)
    End Function

    ''' <summary>
    ''' The message's own Send chooses the queue, and the test drains and reads EntityMasterData
    ''' queue 1, so it depends on that routing. The mail must contain the subscribed address, the
    ''' store name seeded by the constructor and the detail text given to the message.
    ''' </summary>
    <Fact>
    Public Sub AutoNotificationMessageMailsTheStore()
        Notify(AutoNotificationType.OrderNotConfirmed, 25000, "queues25000@example.com")
        Drain(MxQueueType.EntityMasterData, 1)
        Assert.True(New AutoNotificationMessage(25000, #12/14/2026#, AutoNotificationType.OrderNotConfirmed, "Low stock", "Milk below minimum", 0).Send())
        Assert.Equal(ActionResult.Success, Process(MxQueueType.EntityMasterData, 1))
        Dim mail = MailText()
        Assert.Contains("queues25000@example.com", mail)
        Assert.Contains("Store: Queues Store", mail)
        Assert.Contains("Detail(s): Milk below minimum", mail)
    End Sub

    ''' <summary>
    ''' Store 25999 is never seeded. Sending still succeeds, and the failure shows only when
    ''' processing: PerformAction reports ActionResult.Fail, a different member from the Failure
    ''' that other message types return.
    ''' </summary>
    <Fact>
    Public Sub AutoNotificationForAnUnknownStoreFails()
        Drain(MxQueueType.EntityMasterData, 1)
        Assert.True(New AutoNotificationMessage(25999, #12/14/2026#, AutoNotificationType.OrderNotConfirmed, "Low stock", "None", 0).Send())
        Assert.Equal(ActionResult.Fail, Process(MxQueueType.EntityMasterData, 1))
    End Sub

    ' Store 38000 (ids 38000-38999): 10 units used over three days' net sales of 5000; the item not auto-calculated keeps its UPT.
    <Fact>
    Public Sub UptCalculationMessageSetsTheAutoCalculatedItemsUnitsPerThousandOfSales()
        ' Item 380001's closing stock falls from 20 to 14 and from 30 to 26, six and four units,
        ' with a rise to 30 between. Net sales of the days after the first are 1000 + 1500 + 2500
        ' = 5000, and 10 / 5000 × 1000 gives the asserted UPT of 2. Each DELETE before its INSERT
        ' leaves the store with exactly these rows on every run.
        Sql("DELETE FROM EntityItem WHERE EntityID = 38000; INSERT INTO EntityItem (EntityID, ItemID, UPTAutoCalc, UPTQty) VALUES (38000, 380001, 1, 0), (38000, 380002, 0, 5);" &
            "DELETE FROM DailyStockBalance WHERE EntityID = 38000; INSERT INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty) VALUES (38000, 380001, '2026-12-07', 20), (38000, 380001, '2026-12-08', 14), (38000, 380001, '2026-12-09', 30), (38000, 380001, '2026-12-10', 26), (38000, 380002, '2026-12-07', 9), (38000, 380002, '2026-12-08', 1);" &
            "DELETE FROM TransactionSummary WHERE EntityID = 38000; INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales) VALUES (38000, '2026-12-07', 700), (38000, '2026-12-08', 1000), (38000, '2026-12-09', 1500), (38000, '2026-12-10', 2500)")
        ' Queue number 38 is the test's own choice and is passed both to MessageUtility.Send and
        ' to Process. The drain before sending keeps an older inventory message from being taken
        ' first.
        Drain(MxQueueType.Inventory, 38)
        Assert.True(MessageUtility.Send(New UPTCalculationMessage With {.EntityId = 38000}, MxQueueType.Inventory, 38))
        Assert.Equal(ActionResult.Success, Process(MxQueueType.Inventory, 38))
        ' Item 380002 is read back too, so a recalculation that ignored its UPTAutoCalc flag of 0
        ' would show up as a change to its 5.
        Assert.Equal({2.0, 5.0}, {EntityItemService.GetByEntityIDItemID_Reader(38000, 380001).UPTQty, EntityItemService.GetByEntityIDItemID_Reader(38000, 380002).UPTQty})
    End Sub

    ' Store 38001: of two auto-calculated items each using 3 units over sales of 1500, only the one of the applied count 380010 is recalculated.
    <Fact>
    Public Sub UptFactorTaskOnAStockCountRecalculatesTheCountsItemsOnly()
        ' Each item's stock falls from 9 to 6, three units, over net sales of 1500, so 3 / 1500 ×
        ' 1000 = 2. Item 380011 gets that 2, while 380012, also auto-calculated, keeps its 7
        ' because only 380011 is in the detail of applied count 380010. RetriesCount 0 registers
        ' the task without retries.
        Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, RetriesCount, RetryIntervalSeconds) VALUES (38001, 'Vendor4 UPT', 'CalculateUPTFactorOnStockCountTask', 0, 60); DELETE FROM TaskQueueMessage WHERE TaskNameID = 38001;" &
            "DELETE FROM EntityItem WHERE EntityID = 38001; INSERT INTO EntityItem (EntityID, ItemID, UPTAutoCalc, UPTQty) VALUES (38001, 380011, 1, 0), (38001, 380012, 1, 7);" &
            "DELETE FROM DailyStockBalance WHERE EntityID = 38001; INSERT INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty) VALUES (38001, 380011, '2026-12-07', 9), (38001, 380011, '2026-12-08', 6), (38001, 380012, '2026-12-07', 9), (38001, 380012, '2026-12-08', 6);" &
            "DELETE FROM TransactionSummary WHERE EntityID = 38001; INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales) VALUES (38001, '2026-12-08', 1500);" &
            "DELETE FROM TransactionStockCountLocationDetail WHERE TransactionStockCountLocationID = 380010; REPLACE INTO TransactionStockCountLocation (TransactionStockCountLocationID, EntityID, Status) VALUES (380010, 38001, 'Applied');" &
            "INSERT INTO TransactionStockCountLocationDetail (TransactionStockCountLocationID, ItemID) VALUES (380010, 380011)")
        ' LongKey carries the stock count location id, which ties the task to count 380010.
        ' BusinessDay is the day of the single 1500 sales row. The task runs through
        ' EventTaskQueueService directly and never passes through a queue.
        Dim task As New TaskQueueMessage With {.TaskNameID = 38001, .EventID = 38001, .EntityID = 38001, .LongKey = 380010, .BusinessDay = #12/8/2026#, .EntityEventTime = Date.Now, .ExecutionTime = Date.Now, .Status = TaskQueueMessageStatus.ReadyToProcess}
        Assert.True(EventTaskQueueService.Insert(task))
        ' ExecuteTask is given Nothing for its controller. Both its result and the Processed
        ' status read back by id are checked, and that id was filled in on the object by Insert.
        Assert.True(EventTaskQueueService.ExecuteTask(task, Nothing))
        Assert.Equal(TaskQueueMessageStatus.Processed, EventTaskQueueService.Select(task.TaskQueueMessageID.Value).Status)
        Assert.Equal({2.0, 7.0}, {EntityItemService.GetByEntityIDItemID_Reader(38001, 380011).UPTQty, EntityItemService.GetByEntityIDItemID_Reader(38001, 380012).UPTQty})
    End Sub

    ''' <summary>
    ''' Three message types are sent and processed in turn through MobileClient queue 25, each
    ''' notice type with its own subscriber row for store 25000. All their mails land in one
    ''' directory, so the Contains checks do not tell which message wrote which text.
    ''' </summary>
    <Fact>
    Public Sub ForecastNoticeMessagesMailTheirNotices()
        Notify(AutoNotificationType.Forecast_API_Rejected, 25000, "rejected25000@example.com")
        Notify(AutoNotificationType.Forecast_API_Import_Initiated, 25000, "imported25000@example.com")
        Notify(AutoNotificationType.Forecast_API_Edit_Overwritten, 25000, "overwritten25000@example.com")
        Assert.Equal(ActionResult.Success, SendAndProcess(New ForecastAPIRejectedMessage(New ForecastAPIRejected() With {.StoreNumber = "25000", .ApplyDate = #12/20/2026#, .RejectionMessage = "the day is closed", .EntityId = 25000})))
        Assert.Equal(ActionResult.Success, SendAndProcess(New ForecastImportedFromAPIMessage(New ForecastImportedFromAPI() With {.StoreNumber = "25000", .ApplyDate = #12/20/2026#, .EntityId = 25000})))
        Assert.Equal(ActionResult.Success, SendAndProcess(New ForecastManagerEditOverwrittenMessage(New ForecastManagerEditOverwritten() With {.StoreName = "Queues Store", .ApplyDate = #12/20/2026#, .EntityId = 25000})))
        Dim mail = MailText()
        Assert.Contains("rejected because the day is closed", mail)
        Assert.Contains("initiated from the API for store 25000", mail)
        Assert.Contains("previously edited for Queues Store", mail)
        Assert.Contains("overwritten25000@example.com", mail)
    End Sub

    ''' <summary>
    ''' The request is a transfer in from store 25001 to store 25000, and the mail must reach the
    ''' subscriber of 25001. The message's own Send puts it on Transaction queue 1.
    ''' </summary>
    <Fact>
    Public Sub StockTransferRequestNotifiesTheSendingSite()
        Notify(AutoNotificationType.MxConnectTransferIn, 25001, "transfers25001@example.com")
        Drain(MxQueueType.Transaction, 1)
        Assert.True(New MobileClientStockTransferRequest(New MobileTransferRequestHeader() With {.TransferDirection = "TransferIn", .FromEntityId = 25001, .ToEntityId = 25000, .Id = 250000}).Send())
        ' XmlMessageFormatter can deserialize a body only into the types it is given, so the
        ' message class is listed here.
        Assert.Equal(ActionResult.Success, Process(MxQueueType.Transaction, 1, New XmlMessageFormatter(New Type() {GetType(MobileClientStockTransferRequest)})))
        Dim mail = MailText()
        Assert.Contains("transfers25001@example.com", mail)
        Assert.Contains("You have a pending transfer request.", mail)
    End Sub

    ''' <summary>
    ''' Active True selects the activation wording checked below. This message type reports
    ''' ActionResultSuccess rather than Success.
    ''' </summary>
    <Fact>
    Public Sub OffsiteLocationActivationIsNotified()
        Notify(AutoNotificationType.OP_OffsiteLocationUpdate, 25000, "offsite25000@example.com")
        Assert.Equal(ActionResult.ActionResultSuccess, SendAndProcess(New MobileOffsiteLocationUpdatedMessage(New MobileOffsiteLocation() With {.Active = True, .StoreName = "Queues Store", .LocationName = "Stadium kiosk", .City = "Leeds", .EntityId = 25000})))
        Dim mail = MailText()
        Assert.Contains("Offsite Sales Location has been activated for Queues Store", mail)
        Assert.Contains("Stadium kiosk", mail)
    End Sub

    ''' <summary>
    ''' Two users share alert 250000, and the message marks only the first as acknowledged.
    ''' GROUP_CONCAT over the rows with AcknowledgedOn set must therefore give exactly that user and
    ''' time.
    ''' </summary>
    <Fact>
    Public Sub AlertAcknowledgedOnAMobileIsRecorded()
        Sql("DELETE FROM AlertUser WHERE AlertID = 250000; INSERT INTO AlertUser (AlertID, UserID) VALUES (250000, 250001), (250000, 250002)")
        Dim acknowledged = New MobileClientAlertMessage(25000, New Mobile.MobileAlertClient() With {.AlertDetails = New Mobile.MobileAlertDetailsClient() With {.AlertID = 250000},
            .UserDetails = New Mobile.MobileAlertUserDetailsClient() With {.AlertID = 250000, .ForUser = 250001, .AcknowledgedOn = #12/14/2026 08:30#}})
        ' The queue number is read from the message itself, so the drain and Process use the same
        ' queue that its Send picks.
        Drain(MxQueueType.MobileManager, acknowledged.QueueNumber)
        acknowledged.Compress()
        Assert.True(acknowledged.Send())
        Assert.Equal(ActionResult.Success, Process(MxQueueType.MobileManager, acknowledged.QueueNumber))
        Assert.Equal("250001 2026-12-14 08:30:00", Sql("SELECT GROUP_CONCAT(CONCAT(UserID, ' ', AcknowledgedOn)) FROM AlertUser WHERE AlertID = 250000 AND AcknowledgedOn IS NOT NULL"))
    End Sub

    ''' <summary>
    ''' The same response is sent and processed twice. The final count of 1, together with its
    ''' response text and entity, shows that the second delivery added no row. Each processing
    ''' reports ActionResult.NONE.
    ''' </summary>
    <Fact>
    Public Sub SessionCommandResponseIsStoredOnce()
        Sql("DELETE FROM SessionCommandResponse WHERE SessionCommandID = 250000")
        Drain(MxQueueType.BASESYSTEM, 1)
        ' A new message object is built on each pass, so the two deliveries share only their field
        ' values, SessionCommandID 250000 among them.
        For Each copy In {1, 2}
            Dim response As New SessionCommandResponseMessage(25000, New SessionCommandResponse() With {.SessionCommandID = 250000, .MachineID = 250001, .ResponseID = 250002, .ResponseDate = #12/14/2026 09:00#, .EntityID = 25000, .Response = "Till restarted", .Status = 1})
            response.Compress()
            Assert.True(response.Send())
            ' Processing follows each send, so the second copy is handled after the first one's
            ' row exists.
            Assert.Equal(ActionResult.NONE, Process(MxQueueType.BASESYSTEM, 1))
        Next
        Assert.Equal("1 Till restarted 25000", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(Response), ' ', MAX(EntityID)) FROM SessionCommandResponse WHERE SessionCommandID = 250000"))
    End Sub

    ''' <summary>Tasks of the order-confirmation check registered for the events that the mobile messages raise, for the store only; vendor 0 (that of an event raised without one) has confirmation times.</summary>
    Private Shared Sub SeedEventTasks()
        ' Task 250001 answers event 29 and task 250002 answers event 38, both on queue number 25.
        ' Entity links are also made for 250003, whose task row only the banking test adds.
        ' Earlier task queue rows for all three are deleted so the selects find this run's rows
        ' only. The vendor is written under 250000 and then renumbered to 0 by UPDATE, and its
        ' window from 00:00 to 23:59:59 covers every time of day.
        Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, EventID, QueueNumber) VALUES (250001, 'Queues forecast export', 'OrderConfirmationVerificationTask', 29, 25), (250002, 'Queues mobile event', 'OrderConfirmationVerificationTask', 38, 25);" &
            "DELETE FROM ServiceMethodTaskEntity WHERE NameId IN (250001, 250002, 250003); INSERT INTO ServiceMethodTaskEntity (NameId, EntityID) VALUES (250001, 25000), (250002, 25000), (250003, 25000);" &
            "DELETE FROM TaskQueueMessage WHERE TaskNameID IN (250001, 250002, 250003); DELETE FROM Vendor WHERE VendorID IN (0, 250000);" &
            "INSERT INTO Vendor (VendorID, VendorName, OrderConfirmationProcessStartTime, OrderConfirmationProcessEndTime, OrderConfirmationProcessResponseTime) VALUES (250000, 'Queues Vendor', '00:00', '23:59:59', 0);" &
            "UPDATE Vendor SET VendorID = 0 WHERE VendorID = 250000")
    End Sub

    ''' <summary>
    ''' SafetyStockUpdatedAllVendors raises event 38, so task 250002 gets a queued row. That row
    ''' carries the event name, the message's LongKey and its business day, all of which are
    ''' asserted.
    ''' </summary>
    <Fact>
    Public Sub MobileEventRaisesItsEventDrivenTask()
        SeedEventTasks()
        Assert.Equal(ActionResult.ActionResultSuccess, SendAndProcess(New MobileEventMessage() With {.EntityId = 25000, .EventDrivenType = EventDrivenType.SafetyStockUpdatedAllVendors, .BusinessDay = #12/14/2026#,
            .LongKey = 250003, .LongKeyType = EventDrivenKeyType.Task, .StringKey = String.Empty}))
        Assert.Equal("38 Safety Stock Updated For All Vendors 250003 2026-12-14 00:00:00", Sql("SELECT CONCAT(EventID, ' ', EventName, ' ', LongKey, ' ', BusinessDay) FROM TaskQueueMessage WHERE TaskNameID = 250002 AND EntityID = 25000"))
        ' Draining Task queue 25 afterwards removes what the raised task put there; 25 is the
        ' number the seeded tasks are registered with.
        Drain(MxQueueType.Task, 25)
    End Sub

    ''' <summary>
    ''' The export raises event 29 for task 250001, with ForecastId as the LongKey. This message
    ''' type reports Completed.
    ''' </summary>
    <Fact>
    Public Sub MobileForecastExportRaisesTheForecastChangedTask()
        SeedEventTasks()
        Assert.Equal(ActionResult.Completed, SendAndProcess(New MobileClientForecastExportMessage() With {.EntityId = 25000, .ForecastId = 250004, .BusinessDay = #12/15/2026#}))
        Assert.Equal("29 250004 2026-12-15 00:00:00", Sql("SELECT CONCAT(EventID, ' ', LongKey, ' ', BusinessDay) FROM TaskQueueMessage WHERE TaskNameID = 250001 AND EntityID = 25000"))
        Drain(MxQueueType.Task, 25)
    End Sub

    ''' <summary>
    ''' The message carries only BankingCloseId. The asserted business day equals the BankingDate of
    ''' the seeded close row, so the day is taken from that row.
    ''' </summary>
    <Fact>
    Public Sub FinalizedDayFromAMobileRaisesBankingClosed()
        SeedEventTasks()
        Sql("DELETE FROM BankingClose WHERE BankingCloseID = 250010; INSERT INTO BankingClose (BankingCloseID, EntityID, BankingDate) VALUES (250010, 25000, '2026-12-14')")
        Try
            ' Task 250003 exists only while the message is processed. The queued row it produced
            ' is checked after the Finally has removed the task itself.
            Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, EventID, QueueNumber) VALUES (250003, 'Queues banking closed', 'OrderConfirmationVerificationTask', 40, 25)")
            Assert.Equal(ActionResult.Success, SendAndProcess(New MobileClientFinalizeDayMessage() With {.EntityId = 25000, .BankingCloseId = 250010}))
        Finally ' other tests count the audits of the Banking Closed tasks that their stores are not registered for
            Sql("DELETE FROM ServiceMethodTask WHERE NameId = 250003")
        End Try
        Assert.Equal("40 Banking Closed 2026-12-14 00:00:00", Sql("SELECT CONCAT(EventID, ' ', EventName, ' ', BusinessDay) FROM TaskQueueMessage WHERE TaskNameID = 250003 AND EntityID = 25000"))
        Drain(MxQueueType.Task, 25)
    End Sub

    ''' <summary>
    ''' Without a BankingClose row 259999, processing reports Error and writes no row for task
    ''' 250003. SeedEventTasks has already deleted any earlier rows for that task.
    ''' </summary>
    <Fact>
    Public Sub FinalizedDayOfAnUnknownBankingCloseFails()
        SeedEventTasks()
        Assert.Equal(ActionResult.Error, SendAndProcess(New MobileClientFinalizeDayMessage() With {.EntityId = 25000, .BankingCloseId = 259999}))
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM TaskQueueMessage WHERE TaskNameID = 250003")))
    End Sub

    <Fact>
    Public Sub DayValidationMarksTheDayAndItsUndefinedDetail()
        ' One validation with a single detail whose type 250020 is not visible; the detail starts
        ' at status 0.
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = 250020; DELETE FROM Validation WHERE ValidationID = 250020; REPLACE INTO ValidationDetailType (ValidationDetailTypeID, Code, Visible) VALUES (250020, 'QueuesHidden', FALSE);" &
            "INSERT INTO Validation (ValidationID, EntityID, TransactionDate, BusinessDay, ValidationType, Status) VALUES (250020, 25000, '2026-12-14 23:00', '2026-12-14', 1, 1);" &
            "INSERT INTO ValidationDetail (ValidationDetailID, ValidationID, ValidationDetailTypeID, Status) VALUES (250020, 250020, 250020, 0)")
        Drain(MxQueueType.DayValidationQueue, 1)
        Assert.True(New DayValidationMessage(New DataValidation.Validation() With {.ValidationID = 250020, .EntityID = 25000, .TransactionDate = #12/14/2026 23:00#, .BusinessDay = #12/14/2026#, .ValidationType = DataValidation.DataValidationType.Day}).Send())
        Assert.Equal(ActionResult.Success, Process(MxQueueType.DayValidationQueue, 1))
        ' Statuses are compared as integers joined by a space, because CONCAT returns text. The
        ' day must become Valid and its hidden detail ValidationNotDefined.
        Assert.Equal(CInt(DataValidation.Validation.StatusEnum.Valid) & " " & CInt(DataValidation.Validation.StatusEnum.ValidationNotDefined),
            Sql("SELECT CONCAT(v.Status, ' ', d.Status) FROM Validation v JOIN ValidationDetail d ON d.ValidationID = v.ValidationID WHERE v.ValidationID = 250020"))
    End Sub

    ''' <summary>
    ''' The details of validation 250021 are deleted, so it has none. Processing reports Failure and
    ''' sets the validation to Invalid.
    ''' </summary>
    <Fact>
    Public Sub DayValidationWithoutDetailsFails()
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = 250021; REPLACE INTO Validation (ValidationID, EntityID, BusinessDay, ValidationType, Status) VALUES (250021, 25000, '2026-12-14', 1, 0)")
        Drain(MxQueueType.DayValidationQueue, 1)
        Assert.True(New DayValidationMessage(New DataValidation.Validation() With {.ValidationID = 250021, .EntityID = 25000, .BusinessDay = #12/14/2026#, .ValidationType = DataValidation.DataValidationType.Day}).Send())
        Assert.Equal(ActionResult.Failure, Process(MxQueueType.DayValidationQueue, 1))
        Assert.Equal(CInt(DataValidation.Validation.StatusEnum.Invalid), CInt(Sql("SELECT Status FROM Validation WHERE ValidationID = 250021")))
    End Sub

    <Fact>
    Public Sub WaitingTaskIsListedResentAndFailsOnItsLastRetry()
        ' Task 250004 allows one retry at 60-second intervals. Its queued row is Delayed, with
        ' RetryCount 0 and an execution time an hour in the past, so it is already due.
        Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, EventID, QueueNumber, RetriesCount, RetryIntervalSeconds) VALUES (250004, 'Queues retried task', 'QueuesNoSuchTask', 38, 25, 1, 60);" &
            "DELETE FROM TaskQueueMessage WHERE TaskNameID = 250004; INSERT INTO TaskQueueMessage (TaskQueueMessageID, TaskNameID, EventID, EventName, EntityID, BusinessDay, ExecutionTime, RetryCount, Status)" &
            " VALUES (250004, 250004, 38, 'Safety Stock Updated For All Vendors', 25000, '2026-12-14', NOW() - INTERVAL 1 HOUR, 0, " & CInt(TaskQueueMessageStatus.Delayed) & ")")
        ' The waiting list must contain row 250004 while the row is still Delayed and past its
        ' execution time.
        Assert.Contains(250004L, EventTaskQueueService.ListWaitingQueueTasks().Cast(Of TaskQueueMessage)().Select(Function(t) CLng(t.TaskQueueMessageID)))
        Drain(MxQueueType.Task, 25)
        ' Resending moves the row to ReadyToProcess and raises RetryCount to 1, as asserted next.
        ' It also puts a message for the row on Task queue 25, which was drained just before.
        EventTaskQueueService.SendQueueMessage(EventTaskQueueService.Select(250004))
        Assert.Equal(CInt(TaskQueueMessageStatus.ReadyToProcess) & " 1", Sql("SELECT CONCAT(Status, ' ', RetryCount) FROM TaskQueueMessage WHERE TaskQueueMessageID = 250004"))
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Task)}-25")
            queue.Formatter = New BinaryMessageFormatter()
            Dim message As Message
            Do ' tasks of the store that an event raised earlier may still wait on the queue
                message = queue.Receive(TimeSpan.FromSeconds(10))
            Loop Until DirectCast(message.Body, IMxMessage).TransactionId = 250004
            ' RetryCount 1 now equals the task's RetriesCount of 1, and processing reports
            ' Failure. The row then reads Failed with a non-empty comment.
            Assert.Equal(ActionResult.Failure, DirectCast(message.Body, IMxMessage).PerformAction(message, New TaskController()))
        End Using
        Assert.Equal(CLng(TaskQueueMessageStatus.Failed), CLng(Sql("SELECT Status FROM TaskQueueMessage WHERE TaskQueueMessageID = 250004")))
        Assert.NotEmpty(CStr(Sql("SELECT Comment FROM TaskQueueMessage WHERE TaskQueueMessageID = 250004")))
        ' a task whose service method task is gone fails at once
        Sql("DELETE FROM ServiceMethodTask WHERE NameId = 250005; DELETE FROM TaskQueueMessage WHERE TaskNameID = 250005")
        ' Task name 250005 has no ServiceMethodTask row, because it was deleted just above.
        ' ExecuteTask therefore returns False on the first run and marks the row Failed without
        ' any retry.
        Dim orphan As New TaskQueueMessage With {.TaskNameID = 250005, .EventID = 38, .EntityID = 25000, .BusinessDay = #12/14/2026#, .EntityEventTime = Date.Now, .ExecutionTime = Date.Now, .Status = TaskQueueMessageStatus.ReadyToProcess}
        Assert.True(EventTaskQueueService.Insert(orphan))
        Assert.False(EventTaskQueueService.ExecuteTask(orphan, New TaskController()))
        Assert.Equal(TaskQueueMessageStatus.Failed, EventTaskQueueService.Select(orphan.TaskQueueMessageID.Value).Status)
    End Sub

    <Fact>
    Public Sub DlpsCalculationMessageSetsTheDaysProductionFromTheForecastThenOneIntervalAndDropsEarlierDays()
        ' Sales item 39001 has forecasts of 2.4 at 11:00 and 1 at 11:30. The third cache row
        ' belongs to item 39002 with SalesItemID 0, and the asserted result holds only 39001's two
        ' intervals. The production row of the previous business day must be gone afterwards.
        Sql("DELETE FROM ForecastingCache WHERE EntityID = 39000; DELETE FROM DLPSProduction WHERE EntityID = 39000; " &
            "INSERT INTO ForecastingCache (EntityID, IntervalStart, SalesItemID, ItemID, AdjustedForecastQuantity) VALUES (39000, '2026-12-14 11:00', 39001, 0, 2.4), (39000, '2026-12-14 11:30', 39001, 0, 1), (39000, '2026-12-14 11:30', 0, 39002, 7); " &
            "INSERT INTO DLPSProduction (EntityID, BusinessDate, IntervalStart, SalesItemID, Quantity) VALUES (39000, '2026-12-13', '2026-12-13 11:00', 39001, 4)")
        Drain(MxQueueType.DLPSQueue, 1)
        ' A whole-day message with InvalidateCache True and RaiseEvents False. The DLPS queue
        ' reports Unknown for this message and for the next.
        Assert.True(New DLPSCalculationMessage With {.EntityId = 39000, .BusinessDate = #12/14/2026#, .InvalidateCache = True, .RaiseEvents = False}.Send())
        Assert.Equal(ActionResult.Unknown, Process(MxQueueType.DLPSQueue, 1))
        Sql("UPDATE ForecastingCache SET AdjustedForecastQuantity = 5 WHERE EntityID = 39000 AND SalesItemID = 39001")
        ' Interval 11.5 stands for 11:30, with the half hour written as .5. Only this message sets
        ' IsLastForEntity.
        Assert.True(New DLPSCalculationMessage With {.EntityId = 39000, .BusinessDate = #12/14/2026#, .Interval = 11.5, .IsLastForEntity = True}.Send())
        Assert.Equal(ActionResult.Unknown, Process(MxQueueType.DLPSQueue, 1))
        ' Only 11:30 takes the new forecast of 5 and has Notify 1. The 11:00 row keeps what the
        ' first message derived from 2.4, which ROUND shows as 3, with Notify 0, so the second
        ' message did not touch it.
        Assert.Equal("11:00 3 0,11:30 5 1", Sql("SELECT GROUP_CONCAT(DATE_FORMAT(IntervalStart, '%H:%i'), ' ', ROUND(Quantity), ' ', Notify ORDER BY IntervalStart) FROM DLPSProduction WHERE EntityID = 39000"))
    End Sub

End Class
