Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces

' Jobs of the labour, security group, validation and task services; seeded ids: entities 200-299, others 2000-2999.
Public Class LabourJobTests

    ''' <summary>
    ''' Usage1 holds 5 and 3. The trailing semicolon lets further statements be appended.
    ''' </summary>
    Private Const Groups As String = "REPLACE INTO `Group` (GroupID, GroupName, Usage1) VALUES (2001, 'Labour Cashiers', 5), (2002, 'Labour Managers', 3);"

    <Fact>
    Public Sub UserPermissionJoinsTheRightsOfAllItsGroups()
        Sql(Groups & "DELETE FROM GroupUser WHERE UserID = 2001; INSERT INTO GroupUser (UserID, GroupID) VALUES (2001, 2001), (2001, 2002)")
        Dim permission = GroupUserService.GetPermissionByUserId(2001)
        ' The user's usage is the OR of its groups: 5 (101) OR 3 (011) = 7 (111). A sum would give
        ' 8.
        Assert.Equal(7L, permission.Usage(0))
        Assert.Equal({2001L, 2002L}, permission.GroupIds)
    End Sub

    <Fact>
    Public Sub ImportedSecurityGroupsAreAddedAndRemovedByName()
        Sql(Groups & "DELETE FROM GroupUser WHERE UserID = 2002")
        Assert.Contains(GroupService.GroupListAll(), Function(g) g.GroupName = "Labour Managers")
        ' The name list adds one GroupUser row per group, two in all; removing Cashiers below
        ' leaves only group 2002.
        Assert.Equal(2, EmployeeService.InsertEmployeeSecurityGroups(2002, "Labour Cashiers,Labour Managers"))
        EmployeeService.DeleteUserSecurityGroups("Labour Cashiers", 2002)
        Assert.Equal({2002L}, IoC.Resolve(Of IGroupUserService)().ListGroupUserByUserId(2002).Select(Function(g) g.GroupID))
    End Sub

    <Fact>
    Public Sub ValidationIsReadyToRunUntilItsStatusIsSet()
        ' Entities 201 and 202 each have a row for the business day, and 201 also has one for the
        ' day before. All start at status 0.
        Sql("DELETE FROM Validation WHERE EntityID IN (201, 202); INSERT INTO Validation (EntityID, BusinessDay, ValidationType, Status) VALUES (201, '2026-02-02', 0, 0), (202, '2026-02-02', 0, 0), (201, '2026-02-01', 0, 0)")
        Dim ready = ValidationService.ListAllReadyToRun(0, #2/2/2026 10:00:00 AM#, DataValidation.ValidationType.CFAEODCheckSumReady)
        ' Only the rows of the day asked for are listed, one per entity, in entity order.
        Assert.Equal({201L, 202L}, ready.Select(Function(v) v.EntityID))
        ValidationService.UpdateStatus(ready(0).ValidationID, DataValidation.ValidationStatus.QUAREBEXCheckSumSuccess, "Day Validation Successful.", 0, Nothing)
        ' Setting the status drops 201 from the list, while 202 is still ready when asked at
        ' midnight of the same day.
        Assert.Equal({202L}, ValidationService.ListAllReadyToRun(0, #2/2/2026#, DataValidation.ValidationType.CFAEODCheckSumReady).Select(Function(v) v.EntityID))
    End Sub

    <Fact>
    Public Sub DaysOpenCountOnlyTheEntitysTradingWeekdays()
        Sql("DELETE FROM EntityTime WHERE EntityID = 201; INSERT INTO EntityTime (EntityID, DayOfWeek) VALUES (201, 1), (201, 2), (201, 3), (201, 4), (201, 5)")
        ' Five trading weekdays over a 14-day span that covers each weekday twice give 10.
        Assert.Equal(10, EntityTimeService.NumberOfDaysOpen(201, #12/14/2026#, #12/27/2026#))
    End Sub

    <Fact>
    Public Sub StockCountLocationIsFoundByItsNameInTheEntity()
        Sql("DELETE FROM EntityLocation WHERE EntityID IN (201, 202); INSERT INTO EntityLocation (EntityLocationID, EntityID, LocationType) VALUES (2001, 201, 'SystemDefault'), (2002, 201, 'Freezer'), (2003, 202, 'Freezer')")
        ' Lookup by name is scoped to the entity: 201's Freezer is 2002, not 202's 2003, and an
        ' unknown name gives Nothing.
        Assert.Equal(2002L, EntityLocationService.GetByEntityLocation(201, "Freezer", Nothing).EntityLocationID)
        Assert.Null(EntityLocationService.GetByEntityLocation(201, "Cellar", Nothing))
        Assert.Equal(2001L, EntityLocationService.ListByEntity(201).Find(Function(x) x.LocationType = "SystemDefault").EntityLocationID)
    End Sub

    <Fact>
    Public Sub ForecastImportTaskIsAmongAllDataImports()
        ' The ImportType enum values are cast to Int so the SQL stores the same numbers the
        ' service compares against.
        Sql("DELETE FROM TaskDataImport WHERE TaskID IN (2001, 2002); INSERT INTO TaskDataImport (TaskID, TaskNameId, TaskName, ImportType, AuditLogFileName) VALUES (2001, 2001, 'Employees', " & CInt(ImportService.ImportType.TimePunchImport) & ", 'emp.log'), (2002, 2002, 'Forecasts', " & CInt(ImportService.ImportType.ForecastImport) & ", 'forecast.log')")
        Assert.Equal("forecast.log", TaskService.GetDataImports(0).First(Function(x) x.ImportType = ImportService.ImportType.ForecastImport).AuditLogFileName)
        ' Passing 0 lists every import, while passing a task id lists only that task.
        Assert.Equal({"Employees"}, TaskService.GetDataImports(2001).Select(Function(x) x.TaskName))
    End Sub

    <Fact>
    Public Sub ImportedJobResolvesByIdNameAndPosCode()
        Sql("REPLACE INTO Job (JobID, Name) VALUES (2001, 'Labour Grill'); REPLACE INTO JobPosCode VALUES (0, 'LG1', 2001)")
        Dim jobs = IoC.Resolve(Of Interfaces.Labour.IJobMaintenanceService)()
        ' An unknown job id gives Nothing rather than an error.
        Assert.Equal({2001, Nothing}, {jobs.GetJobById(2001), jobs.GetJobById(2999)})
        Assert.Equal(2001L, jobs.GetJobIdByName("Labour Grill"))
        Assert.Equal(2001, jobs.GetJobIdByPOSJobId("LG1"))
    End Sub

    <Fact>
    Public Sub ImportedPunchesOpenBreakAndCloseTheEmployeesShift()
        Sql("DELETE FROM AttendShiftBreak WHERE EmployeeID = 2001; DELETE FROM AttendShift WHERE EmployeeID = 2001")
        Dim provider As New TimePunchImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing)
        ' The punches are fed in time order through one provider, building a single shift with one
        ' break.
        For Each punch In {"ClockIn 08:00", "BreakStart 12:00", "BreakEnd 12:30", "ClockOut 16:00"}
            ' Each punch time is the labour day plus the parsed hh:mm.
            Dim values As New Hashtable From {{"PunchType", punch.Split(" "c)(0)}, {"Time", #12/14/2026#.Add(TimeSpan.Parse(punch.Split(" "c)(1)))}, {"LaborDay", #12/14/2026#}, {"Source", "Import"}}
            provider.Import(New TimePunchImport(values) With {.EntityId = 201, .EmployeeId = 2001, .LaborJobTypeId = 2001})
        Next
        Assert.Equal("08:00-16:00 break 12:00-12:30", Sql("SELECT CONCAT(TIME_FORMAT(s.StartTime, '%H:%i'), '-', TIME_FORMAT(s.EndTime, '%H:%i'), ' break ', TIME_FORMAT(b.BreakStartTime, '%H:%i'), '-', TIME_FORMAT(b.BreakEndTime, '%H:%i')) FROM AttendShift s JOIN AttendShiftBreak b ON b.AttendShiftID = s.AttendShiftID WHERE s.EmployeeID = 2001"))
    End Sub

    <Fact>
    Public Sub ImportedLabourHoursBecomeAShiftPaidAsWorked()
        Sql("DELETE FROM AttendShift WHERE EmployeeID = 2002")
        Dim record As New LabourHoursImport(New Hashtable) With {.EntityID = 201, .UserID = 2002, .JobID = 2001, .ClockIn = #12/14/2026 9:00:00 AM#, .ClockOut = #12/14/2026 5:30:00 PM#}
        ' The record's properties are set directly, so its Hashtable starts empty.
        Call New LabourHoursImportProvider(ImportService.ImportLoggingLevel.Silent, Nothing).Import(record)
        ' The highest AttendShiftID for the employee is the shift this import created.
        Dim shift = AttendShiftService.ListByAttendShiftID_Reader(CLng(Sql("SELECT MAX(AttendShiftID) FROM AttendShift WHERE EmployeeID = 2002")))
        ' Pay start and end equal the clock-in and clock-out times.
        Assert.Equal({#12/14/2026 9:00:00 AM#, #12/14/2026 5:30:00 PM#}, {shift.PayStartTime, shift.PayEndTime})
        Assert.Equal({201L, 2001L}, {shift.EntityID, shift.JobID})
    End Sub

    <Fact>
    Public Sub LabourDayRebuiltOverTheSameHoursReplacesTheOldDayAndShifts()
        Sql("DELETE s FROM LabourShift s JOIN LabourDay d ON d.LabourDayID = s.LabourDayID WHERE d.EntityID = 201; DELETE FROM LabourDay WHERE EntityID = 201")
        ' Each pass deletes the day's hours before inserting them again. After two passes only one
        ' day remains, so the delete also removed the first pass's shifts.
        For i = 1 To 2
            LabourDayService.DeleteByDateRange(201, #12/14/2026 6:00:00 AM#, #12/15/2026 2:00:00 AM#)
            Dim day As Long = LabourDayService.Insert(201, #12/14/2026 6:00:00 AM#, #12/15/2026 2:00:00 AM#, #12/14/2026 4:00:00 PM#)
            LabourShiftService.CreateShift(day, #12/14/2026 6:00:00 AM#, #12/14/2026 2:00:00 PM#, "AM")
            LabourShiftService.CreateShift(day, #12/14/2026 2:00:00 PM#, #12/15/2026 2:00:00 AM#, "PM")
        Next
        Assert.Equal("1 day: AM PM", Sql("SELECT CONCAT(COUNT(DISTINCT d.LabourDayID), ' day: ', GROUP_CONCAT(s.Description ORDER BY s.StartTime SEPARATOR ' ')) FROM LabourDay d JOIN LabourShift s ON s.LabourDayID = d.LabourDayID WHERE d.EntityID = 201"))
    End Sub

    <Fact>
    Public Sub PayAllocationStatusIsAddedOnceThenUpdatedForItsEntity()
        Sql("DELETE FROM LabourPayAllocationStatus WHERE EntityId = 201")
        Dim statuses = IoC.Resolve(Of Interfaces.Labour.ILabourPayAllocationStatusService)()
        Dim status As New LabourPayAllocationStatus With {.EntityId = 201, .PayAllocationStatus = LabourPayAllocationStatus.PayAllocationStatuses.Processing}
        ' Saving a new status inserts it and sets its id on the object. The second Save updates
        ' that same row.
        statuses.Save(status)
        Assert.True(status.LabourPayAllocationStatusId > 0)
        status = statuses.GetByEntityId(201)
        status.PayAllocationStatus = LabourPayAllocationStatus.PayAllocationStatuses.ProcessingError
        statuses.Save(status)
        Assert.Equal(LabourPayAllocationStatus.PayAllocationStatuses.ProcessingError, statuses.GetById(status.LabourPayAllocationStatusId).PayAllocationStatus)
    End Sub

    <Fact>
    Public Sub FailedEventTaskIsRetriedLaterUntilItsRetriesRunOut()
        ' Task 2001 may be retried once, 60 seconds later.
        Sql("REPLACE INTO ServiceMethodTask (NameId, TaskName, ServiceMethod, RetriesCount, RetryIntervalSeconds) VALUES (2001, 'Labour UPT', 'CalculateUPTFactorOnStockCountTask', 1, 60)")
        Dim task As New TaskQueueMessage With {.TaskNameID = 2001, .EventID = 2001, .EntityID = 201, .BusinessDay = #12/14/2026#, .EntityEventTime = Date.Now, .ExecutionTime = Date.Now, .Status = TaskQueueMessageStatus.ReadyToProcess}
        Assert.True(EventTaskQueueService.Insert(task))
        ' While a retry remains, execution returns True and the task is stored as Delayed with
        ' RetryCount 1.
        Assert.True(EventTaskQueueService.ExecuteTask(task, Nothing))
        Dim stored = EventTaskQueueService.Select(task.TaskQueueMessageID.Value)
        Assert.Equal({TaskQueueMessageStatus.Delayed, 1}, {stored.Status, stored.RetryCount})
        ' The range from 50 to 61 seconds allows for time passing between scheduling and this
        ' check.
        Assert.InRange(stored.ExecutionTime, Date.Now.AddSeconds(50), Date.Now.AddSeconds(61))
        ' With its one retry used, the next execution returns False and marks the task Failed.
        Assert.False(EventTaskQueueService.ExecuteTask(stored, Nothing))
        Assert.Equal(TaskQueueMessageStatus.Failed, EventTaskQueueService.Select(task.TaskQueueMessageID.Value).Status)
    End Sub

    <Fact>
    Public Sub QueuedDataInquiryIsFetchedByItsNumber()
        Dim wanted As New List(Of Global.Brinofen.Reporting.BusinessObjects.DataInquiry.DataInquiryRequestType) From {New Global.Brinofen.Reporting.BusinessObjects.DataInquiry.DataInquiryRequestType With {.Name = "Sales"}}
        ' Queuing returns the number that FetchData reads the request back by.
        Dim request = DataInquiryProcessingService.FetchData(DataInquiryProcessingService.QueueDataForProcessing(201, #12/14/2026#, 7, Nothing, Nothing, wanted))
        Assert.Equal({201L, 7L}, {request.EntityID, CLng(request.ClerkID)})
        ' The requested types are stored as XML, so the requested name appears as an element.
        Assert.Contains("<Name>Sales</Name>", request.RequestedData)
    End Sub

    <Fact>
    Public Sub NewPrimaryJobOfAnEmployeeReplacesTheOldPrimary()
        Sql("DELETE FROM EmployeeJob WHERE EmployeeID = 2003")
        Dim first, second As Integer
        EmployeeService.InsertNewLabourEmployeeJob(2003, 2001, 12.5D, True, first)
        EmployeeService.InsertNewLabourEmployeeJob(2003, 2002, 0D, True, second)
        ' The out argument receives each new row's id, and the second insert's id is larger.
        Assert.True(second > first)
        ' Adding a second primary job makes it the primary, replacing the first.
        Assert.Equal(2002L, JobService.GetPrimaryJob(2003))
    End Sub

    <Fact>
    Public Sub AttendanceOfTheListedEntitiesComesWithItsBreaks()
        Sql("DELETE b FROM AttendShiftBreak b JOIN AttendShift s ON s.AttendShiftID = b.AttendShiftID WHERE s.EntityID IN (201, 202, 203); DELETE FROM AttendShift WHERE EntityID IN (201, 202, 203);" &
            "INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, StartTime) VALUES (2001, 201, 2001, '2026-12-14 08:00'), (2002, 202, 2002, '2026-12-14 09:00'), (2003, 203, 2003, '2026-12-14 09:00'), (2004, 201, 2001, '2026-12-21 08:00');" &
            "INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakStartTime) VALUES (2001, 2001, '2026-12-14 12:00')")
        Dim shifts = AttendShiftService.GetAttendanceList("201,202", #12/14/2026#, #12/21/2026#)
        ' The shift at 08:00 on the end date itself is left out, as is entity 203, which is not in
        ' the list.
        Assert.Equal({2001L, 2002L}, shifts.Select(Function(s) s.AttendShiftID))
        ' Breaks are attached to their shifts.
        Assert.Equal(#12/14/2026 12:00:00 PM#, shifts(0).Breaks.Single().BreakStartTime)
    End Sub

    <Fact>
    Public Sub PosClerkIsTheEmployeeOfThatNameAtTheEntity()
        Sql("REPLACE INTO EmployeePOSId VALUES (2001, 201, 'ANN'), (2002, 202, 'ANN')")
        ' The POS name is matched within the given entity, and an unknown name gives 0.
        Assert.Equal({2002L, 0L}, {EmployeeService.GetEmployeeIdFromPOSIdName("ANN", 202), EmployeeService.GetEmployeeIdFromPOSIdName("BOB", 202)})
    End Sub

End Class
