Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.Labour
Imports RENVATEC.Utilities

Namespace Labour

    ''' <summary>
    ''' Labour analysis: the entity's pay cycles, and the time and attendance pay of an employee's
    ''' shifts, worked out for the pay cycle a shift starts in and stored as labour pay per trading
    ''' day and job.
    ''' </summary>
    Public Class AnalysisService

        ''' <summary>What a labour pay loader needs: whose pay, for which pay cycle.</summary>
        Public Class ProcessLabourPayArgs
            Implements IProcessLabourPayArgs

            Public Property EntityID As Long
            Public Property EmployeeID As Integer
            Public Property PayCycle As DateRange
        End Class

        ''' <summary>The entity's pay cycles in date order, kept in ServiceCache by entity.</summary>
        Private Shared Function AllPayCycles(ByVal entityID As Long) As List(Of DateRange)
            Dim cycles As List(Of DateRange) = ServiceCache.GetPayCycles(entityID.ToString())
            If cycles Is Nothing Then
                cycles = New List(Of DateRange)
                Using reader As IDataReader = LabourData.qryRENVATECPayCycle_ListByEntityID_Reader(entityID)
                    While reader.Read()
                        cycles.Add(New DateRange(CDate(reader("StartDate")), CDate(reader("EndDate"))))
                    End While
                End Using
                cycles = cycles.OrderBy(Function(c) c.Start).ToList()
                ServiceCache.InsertPayCycles(cycles, entityID.ToString())
            End If
            Return cycles
        End Function

        ''' <summary>The pay cycle holding the date; Nothing outside the entity's pay cycles.</summary>
        Public Shared Function GetPayCycleForDate(ByVal entityId As Long, ByVal processDate As Date) As DateRange
            Return AllPayCycles(entityId).FirstOrDefault(Function(c) c.Start <= processDate AndAlso processDate <= c.End)
        End Function

        Public Shared Function GetPayCyclesForDateRange(ByVal entityId As Long, ByVal processRange As DateRange) As List(Of DateRange)
            Return AllPayCycles(entityId).Where(Function(c) c.Start <= processRange.End AndAlso processRange.Start <= c.End).ToList()
        End Function

        ''' <summary>The last numberToGet pay cycles that have started at the entity's local time, the current one included.</summary>
        Public Shared Function GetPayCycles(ByVal entityId As Long, ByVal numberToGet As Short) As List(Of DateRange)
            Dim now As Date = EntityService.GetLocalEntityTime(entityId)
            Dim started = AllPayCycles(entityId).Where(Function(c) c.Start <= now).ToList()
            Return started.Skip(Math.Max(0, started.Count - numberToGet)).ToList()
        End Function

        ''' <summary>The last numberToGet pay cycles that have ended at the entity's local time.</summary>
        Public Shared Function GetLastPayCycles(ByVal entityID As Long, ByVal numberToGet As Short) As List(Of DateRange)
            Dim now As Date = EntityService.GetLocalEntityTime(entityID)
            Dim ended = AllPayCycles(entityID).Where(Function(c) c.End < now).ToList()
            Return ended.Skip(Math.Max(0, ended.Count - numberToGet)).ToList()
        End Function

        ''' <summary>The employee's labour pay for the pay cycle, one row per trading day and job (TradingDay, JobID, ActualCost).</summary>
        Public Shared Function GetLabourPayLegacy(ByVal args As ProcessLabourPayArgs) As LabourPayCollection
            Dim pay As New LabourPayCollection
            Using reader As IDataReader = LabourData.qryRENVATECLabourPay_CalculateForPayCycle_Reader(args.EntityID, args.EmployeeID, args.PayCycle.Start, args.PayCycle.End)
                pay.Load(reader)
            End Using
            Return pay
        End Function

        ''' <summary>
        ''' Works out and stores the employee's pay for the pay cycle that payStartTime falls in, when
        ''' time and attendance pay processing is on for the entity. A time outside every pay cycle is
        ''' an InvalidOperationException.
        ''' </summary>
        Public Shared Sub ProcessLabourPay(ByVal entityID As Long, ByVal employeeID As Integer, ByVal payStartTime As Date)
            If Not ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.TimeandAttendancePayProcessing, entityID) Then Return
            Dim cycle As DateRange = GetPayCycleForDate(entityID, payStartTime)
            If cycle Is Nothing Then Throw New InvalidOperationException(String.Format("Entity {0} has no pay cycle for {1}", entityID, payStartTime))
            StorePay(entityID, employeeID, cycle)
        End Sub

        ''' <summary>ProcessLabourPay for every employee with shifts at the entity, over each pay cycle that meets the range.</summary>
        Public Shared Sub ProcessAllLabourPay(ByVal entityID As Long, ByVal fromDate As Date, ByVal toDate As Date, ByVal taskController As ITaskController)
            If Not ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.TimeandAttendancePayProcessing, entityID) Then Return
            For Each cycle In GetPayCyclesForDateRange(entityID, New DateRange(fromDate, toDate))
                Dim employees As New List(Of Integer)
                Using reader As IDataReader = LabourData.qryRENVATECAttendShift_ListEmployeeIDsByEntityDateRange_Reader(entityID, cycle.Start, cycle.End)
                    While reader.Read()
                        employees.Add(CInt(reader("EmployeeID")))
                    End While
                End Using
                For Each employeeID In employees
                    If taskController IsNot Nothing Then taskController.SetStatusMsg(String.Format("Labour pay for employee {0}, {1:d} to {2:d}", employeeID, cycle.Start, cycle.End))
                    StorePay(entityID, employeeID, cycle)
                Next
            Next
        End Sub

        Private Shared Sub StorePay(ByVal entityID As Long, ByVal employeeID As Integer, ByVal cycle As DateRange)
            Dim args As New ProcessLabourPayArgs With {.EntityID = entityID, .EmployeeID = employeeID, .PayCycle = cycle}
            Dim loader As ILabourPayLoader = New LegacyLabourPayProcessor()
            For Each row As DataRow In loader.GetLabourPay(args).Rows
                LabourPayService.UpdateLabourPay(entityID, CDate(row("TradingDay")), employeeID, CLng(row("JobID")), CDec(row("ActualCost")))
            Next
        End Sub

        ''' <summary>No labour analyser is configured in this build, so shifts are used as they are.</summary>
        Public Shared Function TryGetConfiguredLabourAnalyser(ByVal entityID As Long) As ILabourAnalyser
            Return Nothing
        End Function

        ''' <summary>The entity's labour zone.</summary>
        Public Shared Function GetEntityZone(ByVal entityID As Long) As EntityZone
            Return EntityZoneService.GetEntityZone(entityID, "Labour")
        End Function

    End Class

End Namespace
