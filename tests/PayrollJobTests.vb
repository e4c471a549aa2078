Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of attendance, employees, payroll, training, approvals and labour pay; seeded ids: entities 19000-19999, others 190000-199999.
Public Class PayrollJobTests

    ''' <summary>
    ''' This is the shared setup prefix. It ensures entity 19001 exists, then clears breaks before
    ''' shifts for employees 190000-190099. Tests append their own statements after the trailing
    ''' semicolon.
    ''' </summary>
    Private Const Shifts As String = "REPLACE INTO Entity (EntityID, StoreNumber, Entity) VALUES (19001, 'S19001', 'Labour Site');DELETE FROM AttendShiftBreak WHERE EmployeeID BETWEEN 190000 AND 190099; DELETE FROM AttendShift WHERE EmployeeID BETWEEN 190000 AND 190099;"

    <Fact>
    Public Sub PosClerkClocksInAndOutOfTheRosteredShift()
        ' The POS id LABPOS maps to employee 190001 at entity 19001, which is rostered from 8:00
        ' to 16:00.
        Sql(Shifts & "REPLACE INTO EmployeePOSId (EmployeeId, EntityID, POSIdName) VALUES (190001, 19001, 'LABPOS');" &
            "INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, RostStartTime, RostEndTime) VALUES (190001, 19001, 190001, '2026-12-14 08:00', '2026-12-14 16:00')")
        Assert.True(AttendShiftService.StartShiftFromPOS("LABPOS", 19001, #12/14/2026 7:57:00 AM#, "till 1", 5, 12.5, 190001, "R1"))
        Assert.True(AttendShiftService.EndShiftFromPOS("LABPOS", 19001, #12/14/2026 4:02:00 PM#, "till 1", 5, "R2"))
        Dim shift = AttendShiftService.ListByAttendShiftID_Reader(190001)
        ' Worked case: the actual times of 7:57 and 16:02 are stored as punched, but the pay end
        ' is held at the rostered end of 16:00. The two minutes after the roster are therefore not
        ' paid.
        Assert.Equal({#12/14/2026 7:57:00 AM#, #12/14/2026 4:02:00 PM#, #12/14/2026 4:00:00 PM#}, {shift.StartTime, shift.EndTime, shift.PayEndTime})
        Assert.Equal({190001L, 12.5D}, {shift.JobID, shift.PayRate})
    End Sub

    <Fact>
    Public Sub ClockingOutWithNoOpenShiftFails()
        Sql(Shifts)
        ' After the Shifts reset, employee 190003 has no open shift, so ending one returns False
        ' instead of creating a shift.
        Assert.False(AttendShiftService.EndShiftFromWebService(190003, 19001, #12/14/2026 1:30:00 PM#, "web", 5))
    End Sub

    <Fact>
    Public Sub TimePunchOverrideChecksTheManagersPasswordThroughTheMembershipProvider()
        ' Manager user 190450 is placed in a group with Usage1 8 at entity 19001. The table name
        ' is backquoted because GROUP is a reserved word in MySQL.
        Sql("REPLACE INTO Users (UserID, UserName, EntityID) VALUES (190450, 'mgr.zqm', 19001); REPLACE INTO `Group` (GroupID, GroupName, Usage1) VALUES (190450, 'Clock managers', 8); DELETE FROM GroupUser WHERE UserID = 190450; INSERT INTO GroupUser (UserID, GroupID) VALUES (190450, 190450)")
        Dim override = Function(password As String) AttendShiftService.AttemptTimePunchOverride(19001, 190450, password, 190001, #12/14/2026 8:00:00 AM#, SimpleTimePunchType.ClockIn, False).ErrorType
        ' The two calls differ only in the password. The first must pass the membership provider's
        ' check with no error, and the second must be rejected as invalid credentials.
        Assert.Equal({TimePunchOverrideErrorType.None, TimePunchOverrideErrorType.InvalidCredentials}, {override("Clock#2026"), override("wrong#2026")})
    End Sub

    <Fact>
    Public Sub WebServicePunchesOpenAndCloseAShiftPaidAsWorked()
        ' User 190002 is linked to employee 190002 at entity 19001.
        Sql(Shifts & "REPLACE INTO Users (UserID, EmployeeID, EntityID, UserName, FirstName, LastName) VALUES (190002, 190002, 19001, 'labws', 'Web', 'Punch')")
        Assert.True(AttendShiftService.StartShiftFromWebService(190002, 19001, #12/14/2026 9:00:00 AM#, "web", 5, 10, 190001))
        Assert.True(AttendShiftService.EndShiftFromWebService(190002, 19001, #12/14/2026 1:30:00 PM#, "web", 5))
        ' This shift has no roster, so pay start and pay end take the punched times of 9:00 and
        ' 13:30, and the source is recorded as WebService.
        Assert.Equal("09:00-13:30 WebService", Sql("SELECT CONCAT(TIME_FORMAT(PayStartTime, '%H:%i'), '-', TIME_FORMAT(PayEndTime, '%H:%i'), ' ', Source) FROM AttendShift WHERE EmployeeID = 190002"))
        Dim punch = AttendShiftService.CreateTimePunch(19001, 190002, #12/14/2026 1:30:00 PM#, SimpleTimePunchType.ClockOut)
        ' CreateTimePunch resolves both the user and the employee from the one id.
        Assert.Equal({190002L, 190002L}, {punch.User.UserID, punch.Employee.EmployeeID})
    End Sub

    <Fact>
    Public Sub EditedShiftIsAuthorisedGivenABreakLoggedAndDeleted()
        ' Clearing the log entries for this username means the join below sees only this test's
        ' entries.
        Sql(Shifts & "REPLACE INTO Users (UserID, EmployeeID, EntityID, UserName, FirstName, LastName) VALUES (190004, 190004, 19001, 'labedit', 'Edit', 'Shift'); DELETE FROM AttendShiftLog WHERE Username = 'labedit'")
        Dim origin As New AuditActionOriginator("Test")
        Assert.Equal(1, AttendShiftService.Insert(New AttendShift With {.EntityID = 19001, .EmployeeID = 190004, .JobID = 190001, .StartTime = #12/14/2026 8:00:00 AM#, .EndTime = #12/14/2026 4:00:00 PM#, .PayStartTime = #12/14/2026 8:00:00 AM#, .PayEndTime = #12/14/2026 4:00:00 PM#, .Active = True, .Source = "Manual"}))
        ' Insert is given no AttendShiftID, so the new id is read back by employee.
        Dim id = CLng(Sql("SELECT AttendShiftID FROM AttendShift WHERE EmployeeID = 190004"))
        ' This snapshot of the shift before the update is handed to LogAction as the prior state.
        Dim before = AttendShiftService.ListByAttendShiftID(id)
        ' The check further down expects this update to leave PayEndTime at 15:30 and Authorised
        ' at 1.
        Assert.Equal(1, AttendShiftService.Update(19001, id, 190004, #12/14/2026 8:00:00 AM#, #12/14/2026 4:00:00 PM#, #12/14/2026 8:00:00 AM#, #12/14/2026 3:30:00 PM#, #12/14/2026 8:00:00 AM#, #12/14/2026 4:00:00 PM#, 1, True, 190001, 0, origin))
        Assert.True(AttendShiftLogService.LogAction(id, before, "labedit", AttendShiftLogService.ActionType.Authorise) > 0)
        ' The break runs from 12:00 to 12:30 and is marked as deducted. It is attributed to the
        ' user found for employee 190004.
        Assert.Equal(1, AttendShiftBreakService.InsertStartEndBreak(New AttendShiftBreak With {.AttendShiftID = id, .BreakStartTime = #12/14/2026 12:00:00 PM#, .BreakEndTime = #12/14/2026 12:30:00 PM#, .BreakPayStartTime = #12/14/2026 12:00:00 PM#, .BreakPayEndTime = #12/14/2026 12:30:00 PM#, .Deduct = True}, UserService.GetByEmployeeID(190004), 19001))
        Assert.Equal(#12/14/2026 12:00:00 PM#, AttendShiftBreakService.ListAttendShiftBreaksByAttendShiftID(id).Single().BreakStartTime)
        ' The break object sets no EmployeeID, yet the row must hold 190004, so the service fills
        ' it from the user. The inner joins make the query return no match unless the shift, the
        ' break and the log row all exist.
        Assert.Equal("15:30 1 1 190004 15:30", Sql("SELECT CONCAT(TIME_FORMAT(s.PayEndTime, '%H:%i'), ' ', s.Authorised, ' ', COUNT(b.AttendShiftBreakID), ' ', b.EmployeeID, ' ', TIME_FORMAT(MAX(l.NewPayEndTime), '%H:%i')) FROM AttendShift s JOIN AttendShiftBreak b ON b.AttendShiftID = s.AttendShiftID JOIN AttendShiftLog l ON l.AttendShiftID = s.AttendShiftID WHERE s.AttendShiftID = " & id))
        Assert.Equal(1, AttendShiftService.UpdatePayRate(id, 15.5, origin))
        ' The newest audit row must record the PayRate field, with the new value stored to four
        ' decimals.
        Assert.Equal("PayRate 15.5000", Sql("SELECT CONCAT(t.AuditField, ' ', t.NewValue) FROM AuditAttendance t ORDER BY t.AuditAttendanceID DESC LIMIT 1"))
        Assert.True(AttendShiftService.Delete(id, origin) > 0)
        ' Once the shift is deleted, reading it by id returns Nothing.
        Assert.Null(AttendShiftService.ListByAttendShiftID_Reader(id))
    End Sub

    <Fact>
    Public Sub AttendanceIsQueriedByEmployeeRosterAndPaidHours()
        ' Employee number E190005 at entity 19002 gets an 8-hour shift on the first day and a
        ' 4-hour shift on the second. A 30-minute break is logged on the first shift.
        Sql(Shifts & "REPLACE INTO Users (UserID, EmployeeID, EntityID, UserName, FirstName, LastName, EmployeeNumber) VALUES (190005, 190005, 19002, 'labroster', 'Ros', 'Ter', 'E190005');" &
            "REPLACE INTO Entity (EntityID, StoreNumber, Entity) VALUES (19002, 'S19002', 'Labour Store');" &
            "INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, RostStartTime, RostEndTime, PayStartTime, PayEndTime, StartTime) VALUES (190005, 19002, 190005, '2026-12-14 08:00', '2026-12-14 16:00', '2026-12-14 08:00', '2026-12-14 16:00', '2026-12-14 08:00'), (190006, 19002, 190005, '2026-12-15 08:00', '2026-12-15 12:00', '2026-12-15 08:00', '2026-12-15 12:00', '2026-12-15 08:00');" &
            "INSERT INTO AttendShiftBreak (AttendShiftID, EmployeeID, BreakPayStartTime, BreakPayEndTime) VALUES (190005, 190005, '2026-12-14 12:00', '2026-12-14 12:30')")
        ' Looking up by employee number across the week must return both shifts, in id order.
        Assert.Equal({190005L, 190006L}, AttendShiftService.GetAttendanceByEmployee(19002, #12/14/2026#, #12/21/2026#, "E190005").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CLng(r("AttendShiftID"))))
        ' The roster for the second day is found by store number and returns only this employee.
        Assert.Equal("E190005", AttendShiftService.GetRosterInformation("S19002", #12/15/2026#).Single().Items("EmployeeNumber"))
        ' Worked case: 8 plus 4 hours is 12 hours, minus the 0.5-hour break, giving 11.5. This
        ' shows breaks are subtracted from paid hours.
        Assert.Equal(11.5, AttendShiftService.GetTotalHours(19002, #12/14/2026#, #12/21/2026#))
    End Sub

    <Fact>
    Public Sub PayrollEmployeeIsAddedWithBankingAndDetails()
        ' Detail rows are deleted before employees.
        Sql("DELETE FROM PayrollEmployeesDetail WHERE EntityID = 19003; DELETE FROM PayrollEmployees WHERE EntityID = 19003")
        Dim number As String = "P190001"
        Dim id = PayrollEmployeesService.InsertEmployee(19003, "Pay", "", "Roll", "1 Road", "", "555", "", "pay@example.com", "Town", "ST", "1000", "AU", #1/5/2026#, #3/4/1990#, number, False, True)
        ' The id returned by InsertEmployee must equal the employee number passed in.
        Assert.Equal(id.ToString(), number)
        Assert.Equal(1, PayrollEmployeesService.UpdateBankingDetails(id, "Bank", "Main", "062000", "12345678", "Pay Roll"))
        ' The check further down shows that 21.5 is stored as the hourly rate.
        PayrollEmployeesDetailService.AddEmployeesDetail(19003, number, 21.5, id, 38)
        Dim details = PayrollEmployeesDetailService.ListByEmployeeID(id)
        ' The overtime rate is changed in the in-memory dataset row, then written back by
        ' UpdateByEmployeeID.
        details.Tables(0).Rows(0)("OvertimeRate") = 32.25D
        Assert.Equal(1, PayrollEmployeesDetailService.UpdateByEmployeeID(id, details))
        ' Formatting to two decimals makes the comparison independent of the decimal's scale.
        Assert.Equal({"12345678", "32.25"}, {PayrollEmployeesService.GetPayrollEmployeeBySystemEmployeeID(id).AccountNumber, PayrollEmployeesDetailService.GetPayrollEmployeeDetailsByEmployeeID(id).OvertimeRate.ToString("0.00")})
        Assert.Equal("Pay Roll 12345678 21.50 32.25", Sql("SELECT CONCAT(p.EmployeeName, ' ', p.AccountNumber, ' ', FORMAT(d.HourlyRate, 2), ' ', FORMAT(d.OvertimeRate, 2)) FROM PayrollEmployees p JOIN PayrollEmployeesDetail d ON d.SystemEmployeeID = p.SystemEmployeeID WHERE p.SystemEmployeeID = " & id))
        ' The trailing comma in the LIKE pattern anchors the number, so notes for a longer number
        ' that starts with P190001 do not match.
        Assert.Equal("InsertPayrollEmployee", Sql("SELECT AuditType FROM AuditLog WHERE AuditNote LIKE '%employeeNumber: " & number & ",%' ORDER BY AuditLogID DESC LIMIT 1"))
    End Sub

    <Fact>
    Public Sub RenamingAnUnknownPayrollEmployeeChangesNothing()
        ' No employee has a negative id, so the rename affects nothing, returns zero or less, and
        ' writes no audit note. The semicolon in the pattern anchors the id.
        Assert.True(PayrollEmployeesService.UpdateEmployeeName(-190001, "Nobody") <= 0)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM AuditLog WHERE AuditNote LIKE '%SystemEmployeeID: -190001;%'")))
    End Sub

    <Fact>
    Public Sub JobIsAddedRenamedListedAndDeleted()
        Sql("DELETE FROM Job WHERE JobID = 190001")
        ' The job is inserted with an explicit JobID, which the later calls use to find it again.
        Assert.Equal(1, JobService.InsertJob(New Job With {.JobID = 190001, .Name = "Labour Fryer", .SortOrder = 1}))
        Assert.Equal(1, JobService.UpdateJob(New Job With {.JobID = 190001, .Name = "Labour Fry Cook", .SortOrder = 1}))
        ' Only the renamed job is matched, which proves the update reached the dropdown source.
        Assert.Contains(JobService.GetJobsForDropdown().Tables(0).Rows.Cast(Of DataRow), Function(r) CLng(r("JobID")) = 190001 AndAlso CStr(r("Name")) = "Labour Fry Cook")
        Assert.Equal(1, JobService.DeleteJob(New Job With {.JobID = 190001}))
        ' Once the job is deleted, looking it up by id returns Nothing.
        Assert.Null(JobService.GetJobById(190001))
    End Sub

    <Fact>
    Public Sub QualificationCourseJobAndEmployeeTrainingAreStored()
        ' Courses are deleted before their qualification.
        Sql("DELETE FROM TrainingCourse WHERE TrainingQualificationID = 190001; DELETE FROM TrainingQualification WHERE TrainingQualificationID = 190001; DELETE FROM JobTraining WHERE JobID = 190002; DELETE FROM EmployeeTraining WHERE UserID = 190006")
        Assert.Equal(1, TrainingQualificationCourseService.InsertTrainingQualification(New TrainingQualification With {.TrainingQualificationID = 190001, .Name = "Labour Food Safety", .Code = "LFS", .LearningDuration = 5, .ValidDuration = 365}))
        Assert.Equal(1, TrainingQualificationCourseService.InsertTrainingCourse(New TrainingCourse With {.CourseID = 190101, .TrainingQualificationID = 190001}))
        Assert.Equal(1, JobTrainingService.InsertJobTraining(New JobTraining With {.JobID = 190002, .TrainingQualificationID = 190001}))
        ' PercentageComplete is stored as a string, which is why it is compared as text below.
        Assert.Equal(1, EmployeeTrainingService.InsertEmployeeTraining(New EmployeeTraining With {.UserID = 190006, .TrainingQualificationID = 190001, .TargetDate = #12/31/2026#, .PercentageComplete = "50", .Status = "Started"}))
        Assert.Equal("LFS", TrainingQualificationCourseService.GetAllTrainingQualifications().Single(Function(q) q.TrainingQualificationID = 190001).Code)
        Assert.Equal(190101L, TrainingQualificationCourseService.GetTrainingCoursesByTrainingQualificationID(190001).Single().CourseID)
        Assert.Equal(190001L, JobTrainingService.GetJobTrainingByJobID(190002).Single().TrainingQualificationID)
        ' Exactly one training row must exist for the user, with its percentage and status kept.
        Assert.Equal("50 Started", EmployeeTrainingService.GetEmployeeTrainingListByUserID(190006).Select(Function(t) t.PercentageComplete & " " & t.Status).Single())
    End Sub

    <Fact>
    Public Sub LeaveAndShiftApprovalsAreAuthorisedOnlyWhenAsked()
        Sql("DELETE FROM LeaveApproval WHERE EntityID = 19004; DELETE FROM ShiftApproval WHERE EntityID = 19004")
        Assert.Equal(1, LeaveApprovalService.InsertLeaveApproval(New LeaveApproval With {.LeaveApprovalID = 190001, .EntityID = 19004, .UserID = 190007, .StartDate = #12/21/2026#, .EndDate = #12/23/2026#, .LeaveType = "Annual", .Status = "Hold", .Authorised = "N"}))
        ' UpdateAuthorise is "Y", so the leave's authorisation and authoriser are written along
        ' with the new end date and status.
        Assert.Equal(1, LeaveApprovalService.UpdateLeaveApproval(New LeaveApproval With {.LeaveApprovalID = 190001, .EntityID = 19004, .UserID = 190007, .StartDate = #12/21/2026#, .EndDate = #12/24/2026#, .LeaveType = "Annual", .Status = "Approved", .Authorised = "Y", .AuthorisedByUserID = 190008, .UpdateAuthorise = "Y"}))
        Assert.Equal(1, ShiftApprovalService.InsertShiftApproval(New ShiftApproval With {.ShiftApprovalID = 190001, .EntityID = 19004, .UserID = 190007, .StartTime = #12/14/2026 8:00:00 AM#, .EndTime = #12/14/2026 4:00:00 PM#, .JobID = 190001, .Status = 1}))
        ' UpdateAuthorise is False here, so the Authorised value of True in the object must not be
        ' written.
        Assert.Equal(1, ShiftApprovalService.UpdateShiftApproval(New ShiftApproval With {.ShiftApprovalID = 190001, .EntityID = 19004, .UserID = 190007, .StartTime = #12/14/2026 8:00:00 AM#, .EndTime = #12/14/2026 3:00:00 PM#, .JobID = 190001, .Status = 2, .Authorised = True, .AuthorisedByUserID = 190008, .UpdateAuthorise = False}))
        Dim leave = LeaveApprovalService.GetLeaveApprovalsByEntityDateRangeStatus(19004, #12/1/2026#, #12/31/2026#, False, False).Single()
        Assert.Equal({"Y", "Approved", "190008"}, {leave.Authorised, leave.Status, leave.AuthorisedByUserID.ToString()})
        Dim shift = ShiftApprovalService.GetShiftApprovalsByEntityDateRangeStatus(19004, #12/1/2026#, #12/31/2026#, True, False).Single()
        ' The new end time of 15:00 is saved even though authorisation is not.
        Assert.Equal({#12/14/2026 3:00:00 PM#, #12/14/2026 8:00:00 AM#}, {shift.EndTime, shift.StartTime})
        ' This confirms the shift stays unauthorised, because authorisation was not asked for in
        ' the update.
        Assert.False(shift.Authorised)
    End Sub

    <Fact>
    Public Sub PromotionGradePathAndHistoryAreStored()
        ' Child rows are deleted before their parents. Job 190003 and user 190009 are seeded for
        ' the path and the history records.
        Sql("DELETE FROM EmployeePromotionGrade WHERE EmployeePromotionGradeID = 190001; DELETE FROM PromotionPathJobs WHERE PromotionPathID = 190001; DELETE FROM PromotionPath WHERE PromotionPathID = 190001; DELETE FROM PromotionHistory WHERE SystemEmployeeID = 190009;" &
            "REPLACE INTO Job (JobID, Name) VALUES (190003, 'Labour Shift Lead'); REPLACE INTO Users (UserID, EmployeeID, EntityID, UserName) VALUES (190009, 190009, 19001, 'labpromo')")
        Assert.Equal(1, EmployeePromotionGradeService.InsertPromotionGrade(New EmployeePromotionGrade With {.EmployeePromotionGradeID = 190001, .GradeCode = "G9", .Name = "Labour Grade 9", .Level = 9, .TimeHeld = "6 months"}))
        Assert.Equal("G9", EmployeePromotionGradeService.GetAllPromotionGrades().Single(Function(g) g.EmployeePromotionGradeID = 190001).GradeCode)
        Assert.Equal(1, Global.Brinofen.Services.Labour.PromotionPathService.InsertPromotionPath(New Global.Brinofen.PromotionPath.PromotionPath With {.PromotionPathID = 190001, .PromotionPathName = "Labour Crew Path"}))
        Global.Brinofen.Services.Labour.PromotionPathService.InsertPromotionPathJobs(New Global.Brinofen.PromotionPath.PromotionPathJobs With {.PromotionPathID = 190001, .JobID = 190003})
        Assert.True(Global.Brinofen.Services.Labour.PromotionPathService.CheckExistPromotionPathJob(New Global.Brinofen.PromotionPath.PromotionPathJobs With {.PromotionPathID = 190001, .JobID = 190003}))
        Dim tree = Global.Brinofen.Services.Labour.PromotionPathService.GetPromotionPathTreeRoot()
        ' The tree nests each path element, keyed by PromotionPathID, over Job elements whose Name
        ' comes from the Job table.
        Assert.Equal("Labour Shift Lead", tree.SelectSingleNode("//PromotionPath[@PromotionPathID='190001']/Job/@Name").Value)
        Assert.Equal(1, Global.Brinofen.Services.Labour.PromotionPathService.InsertEmployeePromotionHistory(New Global.Brinofen.BusinessObjects.BaseSystem.EmployeePromotionHistory With {.SystemEmployeeID = 190009, .EffectiveDate = #12/1/2026#, .Action = "Promote", .ToJobID = 190003, .AuthorisedBy = "labmanager"}))
        Assert.Equal(190003L, Global.Brinofen.Services.Labour.PromotionPathService.GetPromotionHistoryForUser(190009).Single().ToJobID)
    End Sub

    <Fact>
    Public Sub LabourWeekLimitsAreTheOpenAndCloseOfThePeriodsLabourDays()
        ' Period 1 of fiscal year '2193' spans seven days. Its first and last days each have a
        ' labour day running from 6:00 to 2:00 the next morning.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2193'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2193', 1, '2193-01-07', '2193-01-13');" &
            "DELETE FROM LabourDay WHERE EntityID = 19012; INSERT INTO LabourDay (EntityID, StartTime, EndTime, LiteralTime) VALUES (19012, '2193-01-07 06:00', '2193-01-08 02:00', '2193-01-07'), (19012, '2193-01-13 06:00', '2193-01-14 02:00', '2193-01-13')")
        Dim weekOpen, weekClose As Date
        Assert.True(LabourDayService.GetWeekLimits(19012, "2193", 1, weekOpen, weekClose))
        ' Worked case: the week opens at 6:00 on the first labour day and closes at 2:00 after the
        ' last one. The close therefore falls one day past the period's end date.
        Assert.Equal({#1/7/2193 6:00:00 AM#, #1/14/2193 2:00:00 AM#}, {weekOpen, weekClose})
    End Sub

    <Fact>
    Public Sub AvailabilityFillsTheWeekdaysOfThePeriodAndAbsenceReasonsAreListed()
        ' The availability covers days 1 to 5 and is stored as minutes: 540 for the start and 1050
        ' for the end.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2191'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2191', 1, '2191-01-07', '2191-01-13');" &
            "REPLACE INTO Users (UserID, EmployeeID, EntityID, UserName) VALUES (190010, 190010, 19005, 'labavail'); DELETE FROM EmployeeAvailability WHERE EmployeeID = 190010;" &
            "INSERT INTO EmployeeAvailability (EmployeeID, AvailabilityStartDay, AvailabilityEndDay, AvailabilityStartTime, AvailabilityEndTime) VALUES (190010, 1, 5, 540, 1050);" &
            "REPLACE INTO AbsenceReason (AbsenceReasonID, AbsenceReason) VALUES (190001, 'Labour Jury Duty')")
        Dim week = EmployeeAvailabilityService.GetEmployeeAvailabilityList(19005, "2191", 1).Single().AvailabilityDateTime
        Dim monday = week.Keys.Single(Function(d) d.DayOfWeek = DayOfWeek.Monday)
        ' Worked case: 540 minutes is 9:00 and 1050 is 17:30. Monday falls inside days 1 to 5 and
        ' shows "9:00 - 17:30", while Sunday falls outside and gets an empty string.
        Assert.Equal({"9:00 - 17:30", ""}, {week(monday), week(week.Keys.Single(Function(d) d.DayOfWeek = DayOfWeek.Sunday))})
        ' Comparing against a count of the whole table shows ListAbsenceReasons returns every
        ' reason unfiltered.
        Assert.Equal(CInt(Sql("SELECT COUNT(*) FROM AbsenceReason")), IoC.Resolve(Of IEmployeeAbsenceService)().ListAbsenceReasons().Count())
        Assert.Equal("Labour Jury Duty", IoC.Resolve(Of IEmployeeAbsenceService)().ListAbsenceReasons().Single(Function(r) r.AbsenceReasonID = 190001).AbsenceReason)
    End Sub

    <Fact>
    Public Sub ScheduleInfoTargetLabourAndTimeBarBreaksAreKept()
        ' Employee 190011 gets two shifts at entity 19006 and one at entity 19007. Time bar 190001
        ' gets two breaks.
        Sql("DELETE FROM AttendShift WHERE EmployeeID = 190011; DELETE FROM Schedule WHERE EntityID = 19006; DELETE FROM ScheduleTimeBarsBreaks WHERE ScheduleTimeBarID IN (190001, 190002);" &
            "INSERT INTO AttendShift (EntityID, EmployeeID, RostStartTime, RostEndTime) VALUES (19006, 190011, '2026-12-15 08:00', '2026-12-15 16:00'), (19006, 190011, '2026-12-16 08:00', '2026-12-16 12:00'), (19007, 190011, '2026-12-16 13:00', '2026-12-16 17:00');" &
            "INSERT INTO Schedule (EntityID) VALUES (19006);" &
            "INSERT INTO ScheduleTimeBarsBreaks (ScheduleTimeBarID, BreakStartTime, BreakEndTime) VALUES (190001, '2026-12-15 10:00', '2026-12-15 10:15'), (190001, '2026-12-15 12:00', '2026-12-15 12:30')")
        ' Only the two entity 19006 shifts come back, in date order, identified by their rostered
        ' end times.
        Assert.Equal({"12-15 16:00", "12-16 12:00"}, ScheduleService.GetScheduleInfo(19006, 190011).Select(Function(s) $"{s.RostEndTime:MM-dd HH:mm}"))
        Assert.Equal(1, ScheduleService.UpdateTargetLabourTime(19006, 120.5, 40, 80.5))
        Assert.Equal(120.5, ScheduleService.ListByEntity(19006).TargetLabourTime)
        ' The values are stored in the order target, management hours, crew hours.
        Assert.Equal("120.5 40 80.5", Sql("SELECT CONCAT(TargetLabourTime, ' ', TotalManagementHours, ' ', TotalCrewHours) FROM Schedule WHERE EntityID = 19006"))
        ' The copy returns 2 because bar 190001 has two breaks. The later break, starting at
        ' 12:00, must now exist under bar 190002.
        Assert.Equal(2, ScheduleTimeBarsService.CopyScheduleTimeBarsBreaks(190001, 190002))
        Assert.Equal("12:00", Sql("SELECT TIME_FORMAT(MAX(BreakStartTime), '%H:%i') FROM ScheduleTimeBarsBreaks WHERE ScheduleTimeBarID = 190002"))
    End Sub

End Class
