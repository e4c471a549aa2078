Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.Common
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Interfaces.ClientSpecific.QUAREBEX

' Jobs of the workflow, pending-task, checklist and action-item services; seeded ids: entities 29000-29099, others 29000-29999.
Public Class WorkflowJobTests

    ''' <summary>
    ''' This seeds store 29000 and one business day that opens at 06:00 and closes at 02:00 the next
    ''' morning. It ends in a semicolon because other seeds append more SQL to it.
    ''' </summary>
    Private Const Store As String = "REPLACE INTO Entity (EntityID, Entity) VALUES (29000, 'Workflow Store');" &
        "DELETE FROM MXDay WHERE EntityID = 29000; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES (29000, '2026-12-14 06:00', '2026-12-15 02:00', '2026-12-14');"

    <Fact>
    Public Sub TemplateTasksDependencyScheduleAndZoneAreDefined()
        ' Template ids come from CreateTemplate, so tasks left by earlier runs are found by
        ' joining on the template name.
        Sql("DELETE k FROM WorkFlowTasks k JOIN WorkFlowTemplate t ON t.TemplateID = k.TemplateID WHERE t.TemplateName = 'Workflow 29000'; DELETE FROM WorkFlowTemplate WHERE TemplateName = 'Workflow 29000'")
        ' A Frequency 2 pattern with DaysOfWeek "1#3" is what this test and the action item test
        ' both show matching the Monday and Wednesday of the seeded week.
        Dim pattern = WorkflowService.InsertDatePattern(New DatePattern With {.Frequency = 2, .Interval = 1, .StartDate = #12/14/2026#, .DaysOfWeek = "1#3"})
        Dim template = WorkflowService.CreateTemplate("Workflow 29000", "Opening checks", False)
        ' InsertTask's flags are positional, so each call must keep InsertTask's argument order.
        ' The two tasks share the one pattern and differ in time window.
        Dim count = WorkflowService.InsertTask(template, "Count the till", 0, False, True, False, False, pattern, True, False, "08:00", "09:00", False, False, False, True, False)
        Dim lock = WorkflowService.InsertTask(template, "Lock the safe", 0, False, False, False, False, pattern, True, False, "21:00", "22:00", False, False, False, False, True)
        Assert.Equal(1, WorkflowService.InsertDependency(lock, count))
        Assert.Equal(1, WorkflowService.AddZoneToWorkFlowTask(lock, 29000))
        ' Tasks come back in the order they were inserted.
        Assert.Equal({"Count the till", "Lock the safe"}, WorkflowService.GetByTemplate(template).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Description"))))
        Assert.Equal(count, CLng(WorkflowService.GetDependencies(lock).Tables(0).Rows.Cast(Of DataRow).Single()("DependentTaskID")))
        ' The zone link is read back as a single zone object carrying the id passed in.
        Assert.Equal(29000L, WorkflowService.GetZonesForTaskID(lock).Single().ZoneID)
        Dim schedule = WorkflowService.GetDatePatternObject(pattern)
        ' The pattern started on a Monday. It matches the Wednesday after it but not the Tuesday
        ' between.
        Assert.True(schedule.MatchesDate(#12/16/2026#))
        Assert.False(schedule.MatchesDate(#12/15/2026#))
    End Sub

    <Fact>
    Public Sub UnknownTaskHasTheDefaultNotCompleteMessage()
        ' A task id with no row falls back to the default message.
        Assert.Equal("Task has not been completed yet", WorkflowService.GetTaskNotCompleteMessage(29999))
    End Sub

    ''' <summary>Template 29001 (default): a daily task, one on Tuesdays only, one for a zone the store is not in, one for its zone.</summary>
    Private Shared Sub SeedTemplate()
        ' Task statuses are deleted before instances because the status delete finds its rows by
        ' joining on the instances. The Store SQL is prepended, so the MXDay row is reset here
        ' too.
        Sql(Store & "DELETE s FROM WorkFlowTasksStatus s JOIN WorkFlowInstance i ON i.InstanceID = s.InstanceID WHERE i.EntityID = 29000; DELETE FROM WorkFlowInstance WHERE EntityID = 29000;" &
            "DELETE FROM WorkFlowTasks WHERE TaskID BETWEEN 29001 AND 29004; DELETE FROM WorkflowTasksZones WHERE TaskID BETWEEN 29001 AND 29004;" &
            "REPLACE INTO WorkFlowTemplate (TemplateID, TemplateName, Description, DefaultTemplate) VALUES (29001, 'Workflow 29001', 'Day close', 1);" &
            "REPLACE INTO DatePattern (DatePatternID, Frequency, `Interval`, StartDate, DaysOfWeek) VALUES (29001, 1, 1, '2026-12-01', NULL), (29002, 2, 1, '2026-12-01', '2');" &
            "INSERT INTO WorkFlowTasks (TaskID, TemplateID, Description, SequenceNo, ScheduleID, Active) VALUES (29001, 29001, 'Count the till', 1, 29001, 1), " &
            "(29002, 29001, 'Tuesday delivery', 2, 29002, 1), (29003, 29001, 'Other zone task', 3, 29001, 1), (29004, 29001, 'Own zone task', 4, 29001, 1);" &
            "INSERT INTO WorkflowTasksZones (TaskID, ZoneID) VALUES (29003, 29001), (29004, 29000);" &
            "DELETE FROM EntityZone WHERE EntityID = 29000; REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (29000, 'Workflow zones');" &
            "REPLACE INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (29000, 'Workflow North', 29000), (29001, 'Workflow South', 29000); INSERT INTO EntityZone (EntityID, ZoneID) VALUES (29000, 29000)")
    End Sub

    <Fact>
    Public Sub InstanceIsCreatedForTheDayItsTaskCompletedAndRolledBack()
        SeedTemplate()
        ' The instance is created from the template's name for the given store and day, and its id
        ' is returned. InstanceExists then finds it by store and day alone.
        Dim instance = WorkflowService.CreateWorkFlowInstanceForDate(29000, 29000, "Workflow 29001", #12/14/2026#)
        Assert.Equal(instance, WorkflowService.InstanceExists(29000, #12/14/2026#))
        Dim tasks = WorkflowService.GetTasksByInstanceID(instance).Tables(0).Rows.Cast(Of DataRow)
        ' Only tasks 29001 and 29004 are instanced. Task 29002 is scheduled on DaysOfWeek '2',
        ' which does not match this Monday, and task 29003 belongs to a zone the store is not in.
        Assert.Equal({29001L, 29004L}, tasks.Select(Function(r) CLng(r("TaskID"))))
        ' The first row is the till task, and its WorkFlowStatusID is the status row that the next
        ' calls update and read.
        Dim till = CLng(tasks.First()("WorkFlowStatusID"))
        Assert.Equal(1, WorkflowService.UpdateTaskStatus(till, WorkflowService.WorkFlowStatus.Completed))
        Assert.Equal(CLng(WorkflowService.WorkFlowStatus.Completed), WorkflowService.GetTaskInstanceByWorkflowStatusID_Reader(till).StatusID)
        ' Rollback resets every status row of the instance, here both tasks, and returns that
        ' count of 2.
        Assert.Equal(2, WorkflowService.RollbackEntireWorkFlow(instance))
        Assert.Equal(CLng(WorkflowService.WorkFlowStatus.NotStarted), WorkflowService.GetTaskInstanceByWorkflowStatusID_Reader(till).StatusID)
    End Sub

    <Fact>
    Public Sub InstanceOfATemplateWithNothingScheduledIsNotCreated()
        SeedTemplate()
        ' An unknown template has no tasks to schedule, so Long.MinValue comes back and no
        ' instance is written.
        Assert.Equal(Long.MinValue, WorkflowService.CreateWorkFlowInstanceForDate(29000, 29000, "Workflow 29999", #12/14/2026#))
        Assert.Equal(Long.MinValue, WorkflowService.InstanceExists(29000, #12/14/2026#))
    End Sub

    <Fact>
    Public Sub PendingTaskClosesByItsQueryAndStartsItsFollowUp()
        ' Status row 29010 is at 7, and its confirmation query sets @status to 4 only if an MXDay
        ' row exists for the store on that day. The Store SQL supplies that row. Row 29011 starts
        ' at 0, and the auto-start poll row makes task 29011 the follow-up of task 29010.
        Sql(Store & "DELETE FROM WorkFlowTasksStatus WHERE WorkFlowStatusID IN (29010, 29011); DELETE FROM WorkFlowPendingTasks WHERE TaskStatusID IN (29010, 29011);" &
            "DELETE FROM WorkFlowTasks WHERE TaskID IN (29010, 29011); DELETE FROM WorkFlowTasksAutoStartPoll WHERE Id = 29010;" &
            "REPLACE INTO WorkFlowTemplate (TemplateID, TemplateName, DefaultTemplate) VALUES (29010, 'Workflow 29010', 0);" &
            "REPLACE INTO WorkFlowInstance (InstanceID, TemplateID, EntityID, BusinessDay) VALUES (29010, 29010, 29000, '2026-12-14');" &
            "INSERT INTO WorkFlowTasks (TaskID, TemplateID, Description, SequenceNo, ConfirmComplete, ConfirmationQuery) VALUES " &
            "(29010, 29010, 'Day opened', 1, 1, 'SELECT IF(EXISTS (SELECT 1 FROM MXDay WHERE EntityID = @storeEntityId AND CalendarDay = DATE(@storeDate)), 4, 0) INTO @status |*| day row'), " &
            "(29011, 29010, 'Takings banked', 2, 1, 'SET @status = 5');" &
            "INSERT INTO WorkFlowTasksStatus (WorkFlowStatusID, TaskID, InstanceID, StatusID) VALUES (29010, 29010, 29010, 7), (29011, 29011, 29010, 0);" &
            "INSERT INTO WorkFlowTasksAutoStartPoll (Id, TaskId, AutoStartPollTaskId) VALUES (29010, 29010, 29011)")
        ' The status row must be registered as pending before CheckPendingTasks will look at it.
        WorkFlowPendingTasksService.AddPendingTask(29010)
        Dim service = IoC.Resolve(Of IWorkFlowPendingTasksService)()
        ' The result maps each closed status row to the status its query produced.
        Dim closed = service.CheckPendingTasks(29010, 29000, #12/14/2026#)
        Assert.Equal(4, closed(29010))
        ' Only the pending row counts as closed. The follow-up's change to 5 is not reported here
        ' but shows in its status row.
        Assert.Equal(1, closed.Count)
        Assert.Equal(4L, WorkflowService.GetTaskInstanceByWorkflowStatusID_Reader(29010).StatusID)
        Assert.Equal(5L, WorkflowService.GetTaskInstanceByWorkflowStatusID_Reader(29011).StatusID)
        ' Once closed, the task is no longer pending, so a second check returns nothing.
        Assert.Empty(service.CheckPendingTasks(29010, 29000, #12/14/2026#))
    End Sub

    <Fact>
    Public Sub TaskCheckWhoseQueryHoldsAColonRunsAsSql()
        ' The colons in '12:00:00' do not cause the text to be treated as a service method.
        ' @storeDate carries a date with no time of day, so the query yields 3.
        Assert.Equal(3, IoC.Resolve(Of IWorkFlowPendingTasksService)().RunTaskCheck("SET @status = IF(TIME(@storeDate) < '12:00:00', 3, 0)", #12/14/2026#, 29000))
    End Sub

    <Fact>
    Public Sub TaskCheckWithAMalformedServiceMethodIsRefused()
        ' Text of the form name:method is taken as a call to a service method. One that cannot be
        ' resolved throws MxException rather than returning a status.
        Assert.Throws(Of RENVATEC.Utilities.MxException)(Function() IoC.Resolve(Of IWorkFlowPendingTasksService)().RunTaskCheck("Custom:NoMethod", #12/14/2026#, 29000))
    End Sub

    <Fact>
    Public Sub ChecklistIsSavedAndItsCompletedInstanceAndATransactionCheckRecorded()
        Sql("DELETE FROM CheckedList WHERE Title = 'Checklist 29000'; DELETE FROM CheckedListInstance WHERE EntityID = 29000; DELETE FROM TransactionCheckList WHERE EntityID = 29000")
        Dim list As New CheckedList With {.Title = "Checklist 29000", .Description = "Fridge temperatures", .Active = True}
        Assert.Equal(1, CheckedListService.SaveCheckedList(list))
        list.Description = "Fridge and freezer temperatures"
        Assert.Equal(1, CheckedListService.SaveCheckedList(list))
        Assert.Equal("Fridge and freezer temperatures", CheckedListService.GetCheckedListByID(CInt(list.CheckedListID)).Description)
        Dim instance As New CheckedListInstance With {.ActionItemInstanceID = Integer.MinValue, .Title = "Checklist 29000", .IsComplete = True, .UserID = 29000, .CompletionDate = #12/14/2026 7:00:00 AM#, .EntityID = 29000}
        ' Inserting fills CheckedListInstanceID, which is then used to read the instance back.
        Assert.Equal(1, CheckedListService.InsertInstance(instance))
        Assert.Equal("Checklist 29000", CheckedListService.GetCheckedListInstance(CInt(instance.CheckedListInstanceID)).Title)
        ' The returned id is that of the new check row. Its type, link id and comment are read
        ' back joined with spaces.
        Dim check = TransactionCheckListService.InsertByTypeByLink("Delivery", 29000, 29000, 1, "Seals intact", "Manager")
        Assert.Equal("Delivery 29000 Seals intact", Sql($"SELECT CONCAT(CheckListType, ' ', LinkID, ' ', Comment) FROM TransactionCheckList WHERE TransactionCheckListID = {check}"))
    End Sub

    ''' <summary>
    ''' The single instance detail answers 9 and points at corrective action 5 inside the same
    ''' message, so the link between detail and action travels with it.
    ''' </summary>
    Private Shared Function MobileChecklist() As MobileClientCheckedListMessage
        Return New MobileClientCheckedListMessage(29000, New MobileCheckedListClient With {
            .Instance = New MobileCheckedListInstanceClient With {.EntityID = 29000, .Title = "Mobile checklist 29000", .IsComplete = True, .UserID = 29000, .CompletionDate = #12/14/2026 7:30:00 AM#},
            .CorrectiveActions = New List(Of CheckedListInstanceCorrectiveAction) From {New CheckedListInstanceCorrectiveAction With {.CheckedListInstanceCorrectiveActionID = 5, .Title = "Call the engineer", .IsComplete = True}},
            .InstanceDetail = New List(Of CheckedListInstanceDetail) From {New CheckedListInstanceDetail With {.Title = "Fridge temperature", .NumericAnswer = 9, .IsComplete = True, .CheckedListInstanceCorrectiveActionID = 5}}})
    End Function

    <Fact>
    Public Sub ChecklistCompletedOnAMobileIsRecordedWithItsCorrectiveAction()
        Sql("DELETE FROM CheckedListInstance WHERE EntityID = 29000")
        Dim message = MobileChecklist()
        ' The queue is drained first so that Process handles only this message.
        QueueMessageJobTests.Drain(MxQueueType.MobileManager, message.QueueNumber)
        ' The message is compressed before it is sent, and it is sent and processed just as other
        ' mobile messages are.
        message.Compress()
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.MobileManager, message.QueueNumber))
        ' The instance written from the mobile message is found by its Notes value '(Mobile)'.
        Dim instance = CInt(Sql("SELECT CheckedListInstanceID FROM CheckedListInstance WHERE EntityID = 29000 AND Notes = '(Mobile)'"))
        Dim detail = CheckedListService.ListDetailsByCheckedListInstanceID(instance).Single()
        Assert.Equal(9D, detail.NumericAnswer)
        ' The detail's corrective action id after processing must lead to a row holding the
        ' action's title, so the link survived saving.
        Assert.Equal("Call the engineer", Sql($"SELECT Title FROM CheckedListInstanceCorrectiveAction WHERE CheckedListInstanceCorrectiveActionID = {detail.CheckedListInstanceCorrectiveActionID}"))
    End Sub

    <Fact>
    Public Sub ActionItemIsSavedItsDaysGeneratedAndAnInstanceCompletedWithItsWorkflowTask()
        Sql(Store & "DELETE FROM ActionItemInstance WHERE EntityID = 29000; DELETE FROM ActionItem WHERE EntityID = 29000; DELETE FROM WorkFlowTasksStatus WHERE WorkFlowStatusID = 29020")
        ' The item uses the same Monday and Wednesday pattern as the template test, and
        ' InjectWorkFlow is set.
        Dim item As New ActionItem With {.ActionTypeID = ActionItem.ActionType.CheckedList, .EntityID = 29000, .Title = "Temperature round", .IsActive = True, .InjectWorkFlow = True,
            .Pattern = New DatePattern With {.Frequency = 2, .Interval = 1, .DaysOfWeek = "1#3", .StartDate = #12/14/2026#}}
        ActionItemService.SaveActionItem(item)
        Dim days = ActionItemService.GenerateInstances(New ActionItemFilterArguments With {.EntityID = 29000, .StartDate = #12/14/2026#, .EndDate = #12/17/2026#})
        ' Each of the four days appears even when empty. The item's title is listed on the Monday
        ' and Wednesday, and the Tuesday and Thursday are blank after the day number.
        Assert.Equal({"14 Temperature round", "15 ", "16 Temperature round", "17 "}, days.Select(Function(d) $"{d.Key.Day} {String.Join(",", d.Value.Select(Function(i) i.Title))}"))
        ' The instance and a workflow status row at StatusID 1 are linked through ActionItemID
        ' 29020. That link is how completing the instance reaches the task.
        Sql($"INSERT INTO ActionItemInstance (ActionItemInstanceID, ActionItemID, EntityID, ActionItemDate, OriginalDate, Title) VALUES (29020, {item.ActionItemID}, 29000, '2026-12-14', '2026-12-14', 'Temperature round');" &
            "INSERT INTO WorkFlowTasksStatus (WorkFlowStatusID, TaskID, InstanceID, StatusID, ActionItemID) VALUES (29020, 29020, 29020, 1, 29020)")
        ActionItemService.MarkActionItemInstanceComplete(29020)
        Assert.Equal(ActionItemInstance.StatusType.Complete, ActionItemService.GetInstanceById(29020).Status)
        Assert.Equal(4, CInt(Sql("SELECT StatusID FROM WorkFlowTasksStatus WHERE WorkFlowStatusID = 29020")))
        item.Title = "Fridge round"
        ' A save given a transaction writes inside it. Rolling back must leave the stored title as
        ' it was, which shows the save used that transaction.
        Dim transaction = Brinofen.Data.DataUtility.BeginTransaction()
        ActionItemService.SaveActionItem(item, transaction)
        Brinofen.Data.DataUtility.RollbackTransaction(transaction)
        Assert.Equal("Temperature round", Sql($"SELECT Title FROM ActionItem WHERE ActionItemID = {item.ActionItemID}"))
    End Sub

    ''' <summary>The service task's controller, which names the zones of the stores to send day messages for.</summary>
    Public Class ZoneTaskController
        Inherits TaskController
        ''' <summary>
        ''' This is the text of zone ids naming the stores to message. Nothing gives no stores, as
        ''' DayMessagesTaskWithNoZonesSendsNothing shows.
        ''' </summary>
        Public Property ZoneList As String
    End Class

    Private Shared Function SendDayMessages(ByVal zones As String) As List(Of DataRow)
        ' Store 29020 is placed alone in zone 29020 and given a poll configuration, so it is the
        ' store the service messages for that zone.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (29020, 'Day Messages Store'); DELETE FROM EntityZone WHERE EntityID = 29020; REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (29000, 'Workflow zones');" &
            "REPLACE INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (29020, 'Day message zone', 29000); INSERT INTO EntityZone (EntityID, ZoneID) VALUES (29020, 29020);" &
            "DELETE FROM PollConfiguration WHERE EntityID = 29020; INSERT INTO PollConfiguration (EntityID, POSSystem) VALUES (29020, '3')")
        Dim rows As New List(Of DataRow)
        ' Polled-data messages are read with an XML formatter that is told their type.
        Using queue = MessageUtility.OpenQueue(New MxMessageQueue(Of mxPolledData_Message)(MxQueueType.Standard).QueueName)
            queue.Formatter = New XmlMessageFormatter(New Type() {GetType(mxPolledData_Message)})
            Try
                ' Receive with a zero timeout throws MessageQueueException as soon as the queue is
                ' empty. That exception is what ends the loop that clears out older messages.
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
            IoC.Resolve(Of IDayOpenDayCloseMessageService)().SendMessages(New ZoneTaskController With {.ZoneList = zones})
            Try
                ' Messages are read until none arrives within three seconds. The rows of each
                ' message's first transaction table are appended in the order received.
                Do
                    rows.AddRange(DirectCast(queue.Receive(TimeSpan.FromSeconds(3)).Body, mxPolledData_Message).GetTransaction().Tables(0).Rows.Cast(Of DataRow))
                Loop
            Catch ex As MessageQueueException
            End Try
        End Using
        Return rows
    End Function

    <Fact>
    Public Sub DayCloseAndDayOpenAreQueuedForTheStoresOfTheTasksZones()
        Dim rows = SendDayMessages("29020")
        ' Each message gives a header row and a closing row, and the day close comes before the
        ' day open.
        Assert.Equal({"H DayClose 29020", "C DayClose 29020", "H DayOpen 29020", "C DayOpen 29020"}, rows.Select(Function(r) $"{r("RecordType")} {r("RecordSubType")} {r("EntityId")}"))
        ' The last row, that of the day open, is stamped at five in the morning of today, compared
        ' to the second.
        Assert.Equal(Date.Today.AddHours(5).ToString("yyyy-MM-dd HH:mm:ss"), CDate(rows.Last()("PollDate")).ToString("yyyy-MM-dd HH:mm:ss"))
    End Sub

    <Fact>
    Public Sub DayMessagesTaskWithNoZonesSendsNothing()
        Assert.Empty(SendDayMessages(Nothing))
    End Sub

    Private Shared Sub SeedOrderingZones()
        ' Each store is in its own zone, and the zones are named after ordering types. Item 29030
        ' starts with no auto order type at store 29030 and type 3 at store 29031.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (29030, 'Suggested Store'), (29031, 'Usage Store'); DELETE FROM EntityZone WHERE EntityID IN (29030, 29031);" &
            "DELETE FROM Zone WHERE Zone IN ('Suggested Ordering', 'Usage Ordering'); REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (29030, 'Ordering Type');" &
            "INSERT INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (29030, 'Suggested Ordering', 29030), (29031, 'Usage Ordering', 29030); INSERT INTO EntityZone (EntityID, ZoneID) VALUES (29030, 29030), (29031, 29031);" &
            "DELETE FROM EntityItem WHERE EntityID IN (29030, 29031); INSERT INTO EntityItem (EntityID, ItemID, AutoOrderTypeID) VALUES (29030, 29030, NULL), (29031, 29030, 3)")
    End Sub

    Private Shared Function AutoOrderTypes() As String
        ' Rows are listed as entity:type ordered by entity, with '-' standing for a NULL type.
        Return CStr(Sql("SELECT GROUP_CONCAT(CONCAT(EntityID, ':', COALESCE(AutoOrderTypeID, '-')) ORDER BY EntityID) FROM EntityItem WHERE EntityID IN (29030, 29031)"))
    End Function

    <Fact>
    Public Sub StoresOfTheOrderingZonesTakeTheirZonesAutoOrderType()
        SeedOrderingZones()
        DirectCast(IoC.GetObjectFromType(GetType(SyncAutoOrderTypeService)), SyncAutoOrderTypeService).AutoSyncAutoOrderType(New TaskController())
        ' A store takes the type its zone's name matches: Suggested Ordering gives SuggestedOrder
        ' and Usage Ordering gives AutoUpTo.
        Assert.Equal($"29030:{CInt(OrderType.OrderTypes.SuggestedOrder)},29031:{CInt(OrderType.OrderTypes.AutoUpTo)}", AutoOrderTypes())
    End Sub

    <Fact>
    Public Sub MissingOrderingZoneIsSkipped()
        SeedOrderingZones()
        Sql("DELETE FROM Zone WHERE ZoneID = 29031")
        DirectCast(IoC.GetObjectFromType(GetType(SyncAutoOrderTypeService)), SyncAutoOrderTypeService).AutoSyncAutoOrderType(New TaskController())
        ' With the Usage Ordering zone deleted, store 29031 keeps its seeded type 3, which the
        ' assertion writes as AutoProjected, and the other store is still updated.
        Assert.Equal($"29030:{CInt(OrderType.OrderTypes.SuggestedOrder)},29031:{CInt(OrderType.OrderTypes.AutoProjected)}", AutoOrderTypes())
    End Sub

    Private Shared Function ReceiveVendorCodes() As List(Of String)
        ' The mobile client queue with the suffix -1 is read with a binary formatter, waiting up
        ' to ten seconds for one vendor rule change.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.MobileClient)}-1")
            queue.Formatter = New BinaryMessageFormatter()
            Return DirectCast(queue.Receive(TimeSpan.FromSeconds(10)).Body, MobileClientVendorItemRuleChange).MobileVendorItemRuleHeader.VendorCodes
        End Using
    End Function

    <Fact>
    Public Sub VendorsOfExpiredExclusionsAndOfClearedZoneRulesAreQueuedForTheMobiles()
        ' Vendor 29040 has an exclusion that has already ended, and vendor 29042 one that runs on.
        ' Vendor 29041 has only a zone rule, and it is not an exclusion.
        Sql("DELETE FROM Vendor WHERE VendorID BETWEEN 29040 AND 29042; INSERT INTO Vendor (VendorID, VendorName, VendorCode) VALUES (29040, 'Dairy', 'V29040'), (29041, 'Farm', 'V29041'), (29042, 'Bakery', 'V29042');" &
            "DELETE FROM VendorItemEntityRule WHERE VendorID BETWEEN 29040 AND 29042; DELETE FROM VendorItemZoneRule WHERE VendorID BETWEEN 29040 AND 29042;" &
            "REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (29000, 'Workflow zones'); REPLACE INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (29040, 'Order guide zone', 29000);" &
            "INSERT INTO VendorItemEntityRule (VendorID, VendorItemCode, EntityID, Excluded, StartDate, EndDate, ApplyDate) VALUES (29040, 'MILK', 29000, 1, '2026-01-01', '2026-06-30', '2026-01-01'), " &
            "(29042, 'BREAD', 29000, 1, '2026-01-01', '2099-12-31', '2026-01-01');" &
            "INSERT INTO VendorItemZoneRule (VendorID, VendorItemCode, ZoneID, Excluded, StartDate, EndDate, ApplyDate) VALUES (29041, 'EGGS', 29040, 0, '2026-01-01', '2099-12-31', '2026-01-01')")
        QueueMessageJobTests.Drain(MxQueueType.MobileClient, 1)
        Dim service As New ReIntroduceDiscontinuedItemsService()
        ' Only vendors whose exclusions have ended are queued, so 29040 is listed and neither
        ' 29042 nor the zone-only 29041.
        service.QueueMessagesForExpiredExludedRules()
        Dim codes = ReceiveVendorCodes()
        Assert.Contains("V29040", codes)
        Assert.DoesNotContain("V29041", codes)
        Assert.DoesNotContain("V29042", codes)
        ' Clearing the apply date of the zone's rules queues a second message, and that message
        ' names the zone rule's vendor.
        service.ClearApplyDate_ForVendorItemZoneRule(29040, 29000, True)
        Assert.Contains("V29041", ReceiveVendorCodes())
    End Sub

    Private Shared Function ProcessLabourMessage(ByVal status As Integer) As String
        Dim setting = CInt(ConfigurationEnum.TimeandAttendancePayProcessing)
        ' The setting row is added only if missing. Its value is then set to '1' for template
        ' 29050, which store 29050 uses, while the setting's own value is '0'.
        Sql($"DELETE FROM ConfigurationSettingValue WHERE ConfigurationTemplateID = 29050; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 29050;" &
            $"INSERT IGNORE INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (29050, {setting}, '0');" &
            $"INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) SELECT ConfigurationSettingID, 29050, '1' FROM ConfigurationSetting WHERE ConfigurationEnum = {setting};" &
            "INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (29050, 29050); DELETE FROM LabourPay WHERE EntityID = 29050;" &
            "DELETE FROM PayCycle WHERE EntityID = 29050; INSERT INTO PayCycle (EntityID, StartDate, EndDate) VALUES (29050, '2041-03-01', '2041-03-14');" &
            "DELETE FROM AttendShift WHERE EntityID = 29050; INSERT INTO AttendShift (EntityID, EmployeeID, JobID, LabourDay, PayStartTime, PayEndTime, PayRate) VALUES " &
            "(29050, 29050, 29050, '2041-03-02', '2041-03-02 06:00', '2041-03-02 10:00', 20), (29050, 29051, 29050, '2041-03-03', '2041-03-03 08:00', '2041-03-03 09:30', 30);" &
            $"DELETE FROM LabourPayAllocationStatus WHERE EntityId = 29050; INSERT INTO LabourPayAllocationStatus (EntityId, PayAllocationStatus) VALUES (29050, {status})")
        ' The configuration cache is cleared so processing reads the value just seeded.
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.TimeandAttendancePayProcessing)
        Dim message As New BaseSystem.Queues.MxMessages.LabourProcessEntityMessage(29050, 0, 0, #3/1/2041#, #3/7/2041#)
        QueueMessageJobTests.Drain(MxQueueType.Data, message.QueueNumber)
        Assert.True(message.Send())
        Assert.Equal(CType(0, ActionResult), QueueMessageJobTests.Process(MxQueueType.Data, message.QueueNumber))
        ' The result is the allocation status followed by each employee's rounded pay cost,
        ' ordered by employee.
        Return $"{Sql("SELECT PayAllocationStatus FROM LabourPayAllocationStatus WHERE EntityId = 29050")} {Sql("SELECT GROUP_CONCAT(CONCAT(EmployeeID, ':', ROUND(ActualCost)) ORDER BY EmployeeID) FROM LabourPay WHERE EntityID = 29050")}"
    End Function

    <Fact>
    Public Sub LabourPayOfTheStoresEmployeesIsProcessedFromItsQueuedMessage()
        ' Employee 29050 works 06:00 to 10:00 at 20, which is 4 × 20 = 80. Employee 29051 works
        ' 08:00 to 09:30 at 30, which is 1.5 × 30 = 45. The status is left at 0.
        Assert.Equal("0 29050:80,29051:45", ProcessLabourMessage(0))
    End Sub

    <Fact>
    Public Sub LabourMessageForAStoreAlreadyProcessingDoesNothing()
        ' With the status seeded as 1 no pay rows are written. The GROUP_CONCAT over no rows is
        ' NULL, so only "1 " remains.
        Assert.Equal("1 ", ProcessLabourMessage(1))
    End Sub

    ''' <summary>Sends the inventory message on the IV_Sale queue as its caller does, takes it off as the task server does and runs it; the balances of store 29060 after.</summary>
    Private Shared Function AdjustInventory(ByVal message As InventoryMessageBase) As String
        ' Item 29060 has +10 on day 13 and -3 on day 14, and item 29061 has +4 on day 14. Only
        ' item 29060 has balances, both 0, seeded for days 14 and 15.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 29060; DELETE FROM DailyStockBalance WHERE EntityID = 29060; DELETE FROM EntityItemDailyStockBalance WHERE EntityID = 29060;" &
            "INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity) VALUES (29060, 29060, '2026-12-13 08:00', 'Purchase', 10), " &
            "(29060, 29060, '2026-12-14 09:00', 'Sale', -3), (29060, 29061, '2026-12-14 09:30', 'Purchase', 4);" &
            "INSERT INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty) VALUES (29060, 29060, '2026-12-14', 0), (29060, 29060, '2026-12-15', 0)")
        QueueMessageJobTests.Drain(MxQueueType.IV_Sale, message.QueueNumber)
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Succeeded, QueueMessageJobTests.Process(MxQueueType.IV_Sale, message.QueueNumber, New XmlMessageFormatter(New Type() {message.GetType()})))
        Return CStr(Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, ' ', DAY(BusinessDay), ':', ClosingQty) ORDER BY ItemID, BusinessDay) FROM DailyStockBalance WHERE EntityID = 29060"))
    End Function

    <Fact>
    Public Sub InventoryAdjustMessageRecalculatesTheItemsBalancesFromItsDay()
        ' Recalculating item 29060 from day 14 gives 10 − 3 = 7. That carries into day 15, which
        ' has no movements.
        Assert.Equal("29060 14:7,29060 15:7", AdjustInventory(New InventoryAdjustMessage(29060, 29060, #12/14/2026 10:00:00 AM#, InventoryAdjustType.EndOfDay, False)))
    End Sub

    <Fact>
    Public Sub InventoryDailyAdjustMessageStoresTheDaysBalanceOfEveryItem()
        ' Only day 14 is rebalanced, but for every item. Item 29060 gets 7, item 29061 gets a new
        ' row of 4, and day 15 keeps its seeded 0.
        Assert.Equal("29060 14:7,29060 15:0,29061 14:4", AdjustInventory(New InventoryDailyAdjustMessage(29060, #12/14/2026#, InventoryAdjustType.EndOfDay, False)))
    End Sub

    <Fact>
    Public Sub InventoryEntityDailyAdjustMessageStoresTheDaysBalanceOfOneItem()
        ' Only item 29060's day 13 is stored, as a new balance of 10. Its later days stay at the
        ' seeded 0.
        Assert.Equal("29060 13:10,29060 14:0,29060 15:0", AdjustInventory(New InventoryEntityDailyAdjustMessage(29060, 29060, #12/13/2026#, InventoryAdjustType.EndOfDay, False)))
    End Sub

    <Fact>
    Public Sub BusinessDayChangedMovesTheDaysStockMovementsInsideItsHoursAndRebalancesTheDay()
        ' The business day runs from 06:00 to 02:00. The purchase at 05:30 lies before the open,
        ' and both movements carry bounds of 05:00 and 01:00 that differ from the day's.
        Sql("DELETE FROM MXDay WHERE EntityID = 29070; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES (29070, '2026-12-14 06:00', '2026-12-15 02:00', '2026-12-14');" &
            "DELETE FROM InventoryTransaction WHERE EntityID = 29070; DELETE FROM DailyStockBalance WHERE EntityID = 29070; DELETE FROM EntityItemDailyStockBalance WHERE EntityID = 29070;" &
            "INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, StartDate, EndDate, TransactionType, Quantity) VALUES " &
            "(29070, 29070, '2026-12-14 05:30', '2026-12-14 05:00', '2026-12-15 01:00', 'Purchase', 5), (29070, 29070, '2026-12-14 12:00', '2026-12-14 05:00', '2026-12-15 01:00', 'Sale', -2)")
        Dim message As New BusinessDayChangedMessage(29070, #12/14/2026#)
        QueueMessageJobTests.Drain(MxQueueType.BusinessDayChanged, message.QueueNumber)
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.BusinessDayChanged, message.QueueNumber))
        ' The 05:30 purchase is moved to the 06:00 open. Both movements take the day's 06:00 and
        ' 02:00 as their bounds, and the 12:00 sale keeps its time.
        Assert.Equal("06:00 06:00 02:00,12:00 06:00 02:00", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', TIME_FORMAT(TransactionTime, '%H:%i'), TIME_FORMAT(StartDate, '%H:%i'), TIME_FORMAT(EndDate, '%H:%i')) ORDER BY TransactionTime) FROM InventoryTransaction WHERE EntityID = 29070"))
        ' The rebalanced day closes at 5 − 2 = 3.
        Assert.Equal(3.0, CDbl(Sql("SELECT ClosingQty FROM DailyStockBalance WHERE EntityID = 29070 AND ItemID = 29070 AND BusinessDay = '2026-12-14'")))
    End Sub

    <Fact>
    Public Sub SafetyStockOfAnAutoCalculatedItemTakesTheRuleOfItsUsage()
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (29080, 'Safety Store', 'WF29080'); DELETE FROM Item WHERE ItemID = 29080; INSERT INTO Item (ItemID, InventoryUnit, PurchaseUnit) VALUES (29080, 'Each', 'Each');" &
            "DELETE FROM EntityItem WHERE EntityID = 29080; INSERT INTO EntityItem (EntityID, ItemID, DisplayUnit, SafetyStockAutoCalc, UPTQty, SafetyStockNumber, SafetyStockUnit) VALUES (29080, 29080, 'Each', 1, 12, 0, 0)")
        ' Both rules test UPT greater than a quantity. The item's UPT of 12 exceeds 10 but not 20,
        ' so only the first rule applies, giving safety stock 4.
        IoC.Resolve(Of IRuleService)().Save(New LabourRulesetBase With {.RuleModule = RuleModule.ItemSafetyStock, .EntityID = 29080, .RuleGroups = New RuleGroupCollection From {
            New SafetyStockRuleGroup With {.Name = "SafetyStockRule", .SafetyStockRules = New SafetyStockRuleList From {
                New SafetyStockRule With {.UPTConditionValue = Conditions.GreaterThan, .UPTQuantity = 10, .SafetyStockNumber = 4},
                New SafetyStockRule With {.UPTConditionValue = Conditions.GreaterThan, .UPTQuantity = 20, .SafetyStockNumber = 9}}}}})
        ' every open store is gone over: store 29081 has no ruleset of its own and there is no global one
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (29081, 'Safety Store 2', 'WF29081'); DELETE FROM EntityItem WHERE EntityID = 29081; INSERT INTO EntityItem (EntityID, ItemID, DisplayUnit, SafetyStockAutoCalc, UPTQty) VALUES (29081, 29080, 'Each', 1, 12);" &
            $"DELETE g FROM RuleGroup g JOIN Ruleset r ON r.RulesetID = g.RulesetID WHERE r.RuleModule = {CInt(RuleModule.ItemSafetyStock)} AND r.EntityID IN (0, 29081); DELETE FROM Ruleset WHERE RuleModule = {CInt(RuleModule.ItemSafetyStock)} AND EntityID IN (0, 29081)")
        ' The rulesets were deleted in SQL behind the rule service, so its cache is cleared before
        ' the update reads rules.
        Global.Brinofen.Services.BaseSystem.Rules.RuleService.InvalidateCache()
        ' All stores are gone over, so store 29081 with no ruleset must not stop store 29080 from
        ' being updated.
        SafetyStockService.UpdateSafetyStockFromUPTForAllEntities()
        Assert.Equal(4.0, CDbl(Sql("SELECT SafetyStockNumber FROM EntityItem WHERE EntityID = 29080 AND ItemID = 29080")))
    End Sub

    <Fact>
    Public Sub BatchOfLoyaltyCardsIsActivatedForTheStoreFromItsQueuedMessage()
        ' Cards WF29090 and WF29091 exist, while WF29092 is removed, so the batch includes a card
        ' number with no card row.
        Sql("REPLACE INTO RewardsCustomerCards (CardNumber) VALUES ('WF29090'), ('WF29091'); DELETE FROM RewardsCustomerCards WHERE CardNumber = 'WF29092'; DELETE FROM LoyaltyBatchActivationCard WHERE LoyaltyBatchActivationID = 29090")
        Dim message As New LoyaltyBatchActivationMessage(New LoyaltyBatchActivation With {.BatchID = 29090, .LoyaltyBatchActivationID = 29090, .ActivationDate = #12/14/2026#},
            New LoyaltyBatchActivationCardsList From {New LoyaltyBatchActivationCards With {.CardNumber = "WF29090"}, New LoyaltyBatchActivationCards With {.CardNumber = "WF29091"}, New LoyaltyBatchActivationCards With {.CardNumber = "WF29092"}}, 29000, True)
        QueueMessageJobTests.Drain(MxQueueType.Data, message.QueueNumber)
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.Data, message.QueueNumber))
        ' Both existing cards end with ActualStatus 0 and belong to store 29000, the entity passed
        ' to the message.
        Assert.Equal("WF29090 0 29000,WF29091 0 29000", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', CardNumber, ActualStatus, EntityID) ORDER BY CardNumber) FROM RewardsCustomerCards WHERE CardNumber IN ('WF29090', 'WF29091')"))
        Assert.Equal("WF29090 2026-12-14,WF29091 2026-12-14", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', CardNumber, DATE_FORMAT(ActivationDate, '%Y-%m-%d')) ORDER BY CardNumber) FROM RewardsCustomerCards WHERE CardNumber IN ('WF29090', 'WF29091')"))
        ' The batch's card rows record the activation date for each existing card.
        Assert.Equal("WF29090 2026-12-14,WF29091 2026-12-14", Sql("SELECT GROUP_CONCAT(CONCAT_WS(' ', CardNumber, DATE_FORMAT(ActivatedDate, '%Y-%m-%d')) ORDER BY CardNumber) FROM LoyaltyBatchActivationCard WHERE LoyaltyBatchActivationID = 29090"))
    End Sub

    <Fact>
    Public Sub DeliveryReturnedWholeFromAMobileReturnsEachReceivedLineToTheVendor()
        ' Item 29100 was shipped 10 with 4 already returned. Item 29101 was shipped 3 with all 3
        ' returned.
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 29100; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 29100; DELETE FROM InventoryTransaction WHERE EntityID = 29100;" &
            "REPLACE INTO Vendor (VendorID, VendorName) VALUES (29100, 'Return Dairy'); INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus) VALUES (29100, 29100, '29100', '2026-12-10', '2026-12-11 09:00', 'Invoiced');" &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty, fReturned_qty, mUnitPrice_amt) VALUES (29100, 29100, 10, 10, 4, 2), (29100, 29101, 3, 3, 3, 5)")
        Dim message As New MobileClientDeliveryReturnAllMessage(29100, New MobileDelivery With {.Id = 29100, .RequestUser = "mobile29100"})
        QueueMessageJobTests.Drain(MxQueueType.MobileClient, message.QueueNumber)
        message.Compress()
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Completed, QueueMessageJobTests.Process(MxQueueType.MobileClient, message.QueueNumber))
        ' Returning the whole delivery sets each line's returned quantity to what was shipped.
        Assert.Equal("29100 10,29101 3", Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, ' ', ROUND(fReturned_qty)) ORDER BY ItemID) FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 29100"))
        ' Only the 10 − 4 = 6 still held of item 29100 are moved out. The fully returned item
        ' 29101 adds no movement.
        Assert.Equal("29100 -6", Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, ' ', ROUND(Quantity))) FROM InventoryTransaction WHERE EntityID = 29100"))
    End Sub

    <Fact>
    Public Sub DeliveryLineReturnedFromAMobileIsTakenFromItsReceiptsInTurn()
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 29101; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 29101; DELETE FROM InventoryTransaction WHERE EntityID = 29101;" &
            "REPLACE INTO Vendor (VendorID, VendorName) VALUES (29100, 'Return Dairy'); INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus) VALUES (29101, 29101, '29100', '2026-12-10', '2026-12-11 09:00', 'Received');" &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty, fReturned_qty, mUnitPrice_amt) VALUES (29101, 29102, 10, 10, 0, 2)")
        Dim line As Long = CLng(Sql("SELECT TransactionSupplyOrderDetailID FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 29101"))
        ' The line was received in two parts, 4 and then 6, each on its own day.
        Sql($"DELETE FROM TransactionReceiveLog WHERE EntityID = 29101; INSERT INTO TransactionReceiveLog (TransactionSupplyOrderDetailID, EntityID, PurchaseAmt, ApplyDate) VALUES ({line}, 29101, 4, '2026-12-11 09:00'), ({line}, 29101, 6, '2026-12-12 09:00')")
        Dim message As New MobileClientDeliveryReturnMessage(29101, New MobileDelivery With {.Id = 29101, .RequestUser = "mobile29101", .ApplyTime = #12/14/2026 10:00:00 AM#,
            .Details = New List(Of MobileDeliveryDetail) From {New MobileDeliveryDetail With {.Id = line, .ReturnedQuantity = 5, .Price = 2}}})
        QueueMessageJobTests.Drain(MxQueueType.MobileClient, message.QueueNumber)
        message.Compress()
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Completed, QueueMessageJobTests.Process(MxQueueType.MobileClient, message.QueueNumber))
        Assert.Equal(5.0, CDbl(Sql($"SELECT fReturned_qty FROM TransactionSupplyOrderDetail WHERE TransactionSupplyOrderDetailID = {line}")))
        ' Returning 5 takes all 4 of the first receipt and 1 of the second. Each movement is dated
        ' at the day of the receipt it comes from.
        Assert.Equal("11 -4,12 -1", Sql("SELECT GROUP_CONCAT(CONCAT(DAY(TransactionTime), ' ', ROUND(Quantity)) ORDER BY TransactionTime) FROM InventoryTransaction WHERE EntityID = 29101"))
    End Sub

End Class
