Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.Services
Imports Brinofen.Services.BaseSystem.Queues

' Forecasting and data imports: the store's forecast (ForecastingCache, filled by the forecast import)
' read per interval and item, adjusted by the scales and promotions that the forecast adjustment
' import saves. Projections are read through the calls that skip ServiceCache: HttpRuntime.Cache
' would blank the test domain's config (../shared/DESIGN.md).
Public Class ForecastImportJobTests

    ''' <summary>
    ''' Clears the entity's cached forecast and its adjustment scales before inserting, so scales
    ''' left by another test cannot change AdjustedForecastAmount; rows is a SQL values list of
    ''' (EntityID, IntervalStart, ItemID, ForecastAmount, AdjustedForecastAmount) tuples.
    ''' </summary>
    Private Shared Sub SeedForecast(ByVal entityId As Integer, ByVal rows As String)
        Sql($"DELETE FROM ForecastingCache WHERE EntityID = {entityId}; DELETE FROM ForecastingAdjustmentScale WHERE EntityID = {entityId}; INSERT INTO ForecastingCache (EntityID, IntervalStart, ItemID, ForecastAmount, AdjustedForecastAmount) VALUES {rows}")
    End Sub

    ' Imports go one record at a time through ImportService.ImportRecord, the provider given its run's
    ' master audit as DataImportClassSet does (a map provider's constructor touches ServiceCache).
    Private Shared Function Audited(Of T As IImportProvider)(ByVal provider As T) As T
        ' The master audit is saved before the provider is returned, so every record imported
        ' through it is logged under that one audit; returning the provider lets callers wrap a
        ' constructor call inline.
        provider.MasterAudit = ImportService.GetAuditItem(ImportService.ImportEvent.LogEvent, "Data Import 9000", "Starting Data Import")
        provider.AuditLog = New AuditDataImportList
        AuditService.InsertAuditItem(provider.MasterAudit)
        Return provider
    End Function

    Private Shared Function ImportRecord(ByVal provider As IImportProvider, ByVal record As IImportable, ByVal validator As IValidator) As Boolean
        ' Only the success flag is returned; callers read the reasons for a failure from the
        ' record's ValidationErrors.
        Return ImportService.ImportRecord(provider, record, New Global.Brinofen.BusinessObjects.DataImports.ImportRecordArgs With {.Validator = validator}).ImportSuccessfull
    End Function

    <Fact>
    Public Sub ForecastAdjustmentImportScalesEveryStoreOfTheZoneOnce()
        ' Zone 9000 holds stores 900 and 901, and the scale named 'Lift 9000' is removed so that
        ' the first import can take the name.
        Sql("DELETE FROM EntityZone WHERE ZoneID = 9000; INSERT INTO EntityZone VALUES (900, 9000), (901, 9000); DELETE FROM ForecastingAdjustmentScale WHERE Name = 'Lift 9000'")
        Dim provider = Audited(New ForecastAdjustmentImportProvider(ImportService.ImportLoggingLevel.Basic, Nothing))
        ' Builds a new record on each call, so the second call below submits a distinct record
        ' with the same adjustment name.
        Dim imported = Function()
                           Dim record As New ForecastAdjustmentImport(New Hashtable From {{"AdjustmentName", "Lift 9000"}, {"AdjustmentType", "2"}, {"AdjustmentReason", "Promotion"}, {"BaseEntityID", 900L},
                                                                                         {"ActualAdjustmentPercentage", 0.1D}, {"ActualAdjustmentStartDate", #12/14/2026#}, {"ActualAdjustmentEndDate", #12/20/2026 11:00:00 PM#}}) With {.ZoneID = 9000}
                           Return ImportRecord(provider, record, New ForecastAdjustmentImportValidator)
                       End Function
        Assert.True(imported())
        ' One record with base store 900 and zone 9000 yields a 0.1 scale for each store of the
        ' zone; the end given as 11 PM on the last day is stored as midnight of that day.
        Assert.Equal("900 0.1 2026-12-20 00:00:00,901 0.1 2026-12-20 00:00:00", Sql("SELECT GROUP_CONCAT(EntityID, ' ', Scale, ' ', EndDateTime ORDER BY EntityID) FROM ForecastingAdjustmentScale WHERE Name = 'Lift 9000'"))
        Assert.False(imported()) ' the name is taken now
        ' The zone is given only by a name that matches no zone, so the base store cannot be found
        ' in it and validation rejects the record.
        Dim unzoned As New ForecastAdjustmentImport(New Hashtable From {{"AdjustmentName", "Lift 9000 elsewhere"}, {"AdjustmentType", "2"}, {"Zone", "No such zone"}, {"BaseStoreNumber", "900"}, {"BaseEntityID", 900L}})
        Assert.False(ImportRecord(provider, unzoned, New ForecastAdjustmentImportValidator))
        Assert.Contains("The base store '900' is not in the zone 'No such zone'", String.Join("; ", unzoned.ValidationErrors.Select(Function(e) e.Text)))
        ' The percentage arrives only as the unparsed text 'ten' with no
        ' ActualAdjustmentPercentage value, which the validator reports in one message covering
        ' the percentage and the dates.
        Dim unread As New ForecastAdjustmentImport(New Hashtable From {{"AdjustmentName", "Lift 9000 unread"}, {"AdjustmentType", "2"}, {"AdjustmentPercentage", "ten"}, {"BaseEntityID", 900L},
                                                                       {"ActualAdjustmentStartDate", #12/14/2026#}, {"ActualAdjustmentEndDate", #12/20/2026#}}) With {.ZoneID = 9000} ' the percentage did not parse
        Assert.False(ImportRecord(provider, unread, New ForecastAdjustmentImportValidator))
        Assert.Contains("The percentage 'ten' or a date of the adjustment 'Lift 9000 unread' is missing or not valid", String.Join("; ", unread.ValidationErrors.Select(Function(e) e.Text)))
    End Sub

    <Fact>
    Public Sub PromotionImportForecastsTheItemFromItsMirrorItem()
        ' Zone 9010 holds only store 910, so the promotion applies to that one store.
        Sql("DELETE FROM EntityZone WHERE ZoneID = 9010; INSERT INTO EntityZone VALUES (910, 9010); DELETE FROM ForecastingIntroduceItem WHERE Name = 'Promo 9010'")
        SeedForecast(910, "(910, '2026-12-07 10:00', 0, 100, 100), (910, '2026-12-08 10:00', 0, 70, 70)")
        ' The seeding helper leaves SalesItemID unset, so the two cached rows are tagged here as
        ' the mirror item 9101 that the promotion copies from.
        Sql("UPDATE ForecastingCache SET SalesItemID = 9101 WHERE EntityID = 910")
        Dim promotion As New ForecastAdjustmentImport(New Hashtable From {{"AdjustmentName", "Promo 9010"}, {"AdjustmentType", "1"}, {"BaseEntityID", 910L}, {"PromotionSalesItemID", 9100L}, {"PromotionMirrorItemID", 9101L},
            {"ActualAdjustmentPercentage", 0.2D}, {"ActualAdjustmentStartDate", #12/14/2026#}, {"ActualAdjustmentEndDate", #12/14/2026#}, {"ActualMirrorStartDate", #12/7/2026#}, {"ActualMirrorEndDate", #12/8/2026#}, {"ReverseOut", "Y"}, {"LimitedTimeOffer", "Y"}, {"AboveStore", "N"}}) With {.ZoneID = 9010}
        Assert.True(ImportRecord(Audited(New ForecastAdjustmentImportProvider(ImportService.ImportLoggingLevel.Basic, Nothing)), promotion, New ForecastAdjustmentImportValidator))
        Dim introduced = IoC.Resolve(Of Interfaces.IForecastingAdjustmentService)().GetIntroduceItemsByEntityIDDate(910, #12/14/2026#).Single()
        Dim id As Long = Sql("SELECT ForecastingIntroduceItemID FROM ForecastingIntroduceItem WHERE Name = 'Promo 9010'")
        ' The message names the saved introduce item by its id and the store 910, and
        ' PerformAction is called directly with no queue involved.
        Dim message As New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.InsertIntroduceItemsAndImpactsToCacheForEntities, New List(Of Long) From {id}, New List(Of Long) From {910})
        Assert.Equal(ActionResult.Succeeded, message.PerformAction(Nothing, Nothing))
        Dim hours = ForecastingService.GetProjectionsPerGivenInterval(910, #12/14/2026#, 9100, -1, 60, Nothing, True)
        ' The single hourly value 120 is the 100 cached for the mirror item on the first mirror
        ' day, seven days before the promotion day and so the same weekday, raised by 20%; the
        ' second mirror day's 70 would have given 84.
        Assert.Equal({"Promo 9010", "120", "Y Y N"}, {introduced.Name, String.Join(",", hours.Select(Function(h) h.AdjustedForecastAmount.ToString("0.##"))), $"{introduced.ReverseOut} {introduced.LimitedTimeOffer} {introduced.AboveStore}"})
    End Sub

    <Fact>
    Public Sub StoresScalesOfADayAreListed()
        ' 'Later 9011' starts the day after the one asked for, so only the scale covering the
        ' asked day is listed.
        Sql("DELETE FROM ForecastingAdjustmentScale WHERE EntityID = 911; INSERT INTO ForecastingAdjustmentScale (Name, Scale, StartDateTime, EndDateTime, EntityID) VALUES ('Week 9011', 0.1, '2026-12-14', '2026-12-20', 911), ('Later 9011', 0.1, '2026-12-15', '2026-12-20', 911)")
        Dim scales = IoC.Resolve(Of Interfaces.IForecastingAdjustmentService)().GetScalesByEntityIDDate(911, #12/14/2026#)
        Assert.Equal({"Week 9011"}, scales.Select(Function(x) x.Name))
    End Sub

    <Fact>
    Public Sub ImportedForecastReplacesTheStoresDayInTheCache()
        ' Gives entity 907 the store number S907, which is all the imported forecast names, while
        ' the cache is read back by entity id.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (907, 'S907')")
        ' A stale 999 at 09:00 shows whether the import replaced the whole day rather than adding
        ' to it.
        SeedForecast(907, "(907, '2026-12-14 09:00', 0, 999, 999)")
        Dim forecast As New ForecastImport With {.StoreNumber = "S907", .BusinessDay = #12/14/2026#, .GenerationDate = #12/13/2026 8:00:00 PM#, .Sales = 300, .TransactionCount = 30}
        forecast.MetricDetails.AddRange({New MetricDetailImport With {.IntervalStart = #12/14/2026 10:00:00 AM#, .ServiceType = "Dine", .Sales = 100},
                                         New MetricDetailImport With {.IntervalStart = #12/14/2026 10:00:00 AM#, .ServiceType = "Drive", .Sales = 50},
                                         New MetricDetailImport With {.IntervalStart = #12/14/2026 10:15:00 AM#, .ServiceType = "Dine", .Sales = 150}})
        forecast.SalesItemDetails.Add(New SalesItemDetailImport With {.IntervalStart = #12/14/2026 10:00:00 AM#, .SalesItemCode = "BURGER", .TransactionCount = 12})
        ' The validation errors are the assertion's message, so a rejected record shows why.
        Assert.True(ImportRecord(Audited(New ForecastImportProvider(ImportService.ImportLoggingLevel.Basic, Nothing)), forecast, New ForecastImportValidator), String.Join("; ", forecast.ValidationErrors.Select(Function(e) e.Text)))
        Dim quarters = ForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange(907, #12/14/2026#, #12/14/2026#, 15, Nothing, True, -1)
        ' Quarter-hour totals: at 10:00 Dine 100 plus Drive 50 make 150, at 10:15 Dine alone makes
        ' 150, and the seeded 999 is gone.
        Assert.Equal({150D, 150D}, quarters.Select(Function(q) q.AdjustedForecastAmount))
        Assert.Equal("BURGER 12", Sql("SELECT CONCAT(SalesItemCode, ' ', ROUND(TransactionCount)) FROM ForecastImportSalesItemDetail WHERE EntityID = 907"))
    End Sub

    <Fact>
    Public Sub TrafficImportAddsTheReadingThenUpdatesIt()
        Sql("DELETE FROM TrafficData WHERE EntityID = 908")
        Dim provider = Audited(New TrafficDataImportProvider(ImportService.ImportLoggingLevel.Basic, Nothing))
        ' The same store, day and reading minute are imported twice with counts 40 and 45; a
        ' single row holding 45 shows the second import updated the first instead of adding a row.
        For Each count In {40, 45}
            Dim reading As New TrafficDataImport(New Hashtable From {{"StoreNumber", "S908"}, {"BusinessDay", #12/14/2026#}, {"ReadingMinutes", 600}, {"TrafficCount", count}}) With {.EntityID = 908}
            Assert.True(ImportRecord(provider, reading, New TrafficDataImportValidator))
        Next
        Assert.Equal("600 45", Sql("SELECT GROUP_CONCAT(ReadingMinutes, ' ', TrafficCount) FROM TrafficData WHERE EntityID = 908"))
    End Sub

    <Fact>
    Public Sub SystemForecastGenerationIsPostedToTheForecastApi()
        Dim requests As String = "/tmp/brinofen-services/forecast-requests" ' stubs/ForecastApi's RequestDirectory
        ' Old request files of entity 909 are deleted so that Single below finds only this run's.
        Array.ForEach(IO.Directory.GetFiles(requests, "909-*.json"), AddressOf IO.File.Delete)
        Dim message As New SystemForecastGenerationMessage With {.EntityId = 909, .ForecastDate = #12/14/2026#, .ResetManagersForecast = True}
        QueueMessageJobTests.Drain(MessageQueuing.Queues.MxQueueType.ForecastAdjustment, 82) ' no caller here sends it: a forecasting queue, as the task server takes it
        ' Sends on ForecastAdjustment queue 82 and then processes that queue, which posts the
        ' generation request to the stub; the message's ResetManagersForecast appears in the JSON
        ' as ResetManagerForecast.
        Assert.True(MessageQueuing.MessageUtility.Send(message, MessageQueuing.Queues.MxQueueType.ForecastAdjustment, 82))
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MessageQueuing.Queues.MxQueueType.ForecastAdjustment, 82))
        Dim request As String = IO.File.ReadAllText(IO.Directory.GetFiles(requests, "909-*.json").Single())
        Assert.Contains("""EntityId"":909,""ForecastDate"":""2026-12-14T00:00:00""", request)
        Assert.Contains("""ResetManagerForecast"":true", request)
    End Sub

    <Fact>
    Public Sub ScaleMessageRaisesTheCachedForecastOfItsDaysOnly()
        ' Two days of 100 and 50 at 10:00; the scale saved below and the one given to the message
        ' both cover only the first day.
        SeedForecast(902, "(902, '2026-12-14 10:00', 0, 100, 100), (902, '2026-12-15 10:00', 0, 50, 50)")
        Sql("INSERT INTO ForecastingAdjustmentScale (Name, Scale, StartDateTime, EndDateTime, EntityID) VALUES ('Lift 9002', 0.1, '2026-12-14', '2026-12-14', 902)")
        Dim scale As New ForecastingAdjustmentScale With {.Name = "Lift 9002", .Scale = 0.1, .StartDateTime = #12/14/2026#, .EndDateTime = #12/14/2026#, .EntityID = 902, .EntityIds = New List(Of Long)}
        Assert.Equal(ActionResult.Succeeded, New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.InsertScaleToCacheForEntities, scale).PerformAction(Nothing, Nothing))
        Dim days = ForecastingService.GetSalesSummaryProjectionsPerGivenIntervalForDateRange(902, #12/14/2026#, #12/15/2026#, 1440, Nothing, True, -1)
        ' Daily (1440-minute) totals: the first day rises by the 0.1 scale from 100 to 110, and
        ' the second keeps 50.
        Assert.Equal({110D, 50D}, days.Select(Function(d) d.AdjustedForecastAmount))
    End Sub

    <Fact>
    Public Sub RollingCacheDayIsRegeneratedFromTheForecastAndItsScales()
        ' The adjusted amounts are seeded as 0, so any nonzero result has to come from
        ' regenerating the day from ForecastAmount and the -0.25 scale.
        SeedForecast(906, "(906, '2026-12-14 10:00', 0, 200, 0), (906, '2026-12-14 10:15', 0, 200, 0)")
        Sql("INSERT INTO ForecastingAdjustmentScale (Name, Scale, StartDateTime, EndDateTime, EntityID) VALUES ('Dip 9006', -0.25, '2026-12-10', '2026-12-20', 906)")
        Assert.Equal(ActionResult.Succeeded, New ForecastAdjustmentMessage(ForecastMessage.ForecastAction.UpdateRollingCacheForDay, 906, #12/14/2026#, #12/14/2026#, Nothing).PerformAction(Nothing, Nothing))
        ' 300 is the two 200 forecasts, 400, reduced by 25%.
        Assert.Equal(300D, ForecastingService.GetProjectionsPerGivenInterval(906, #12/14/2026 3:00:00 PM#, -1, -1, 60).Single().AdjustedForecastAmount)
    End Sub

    <Fact>
    Public Sub StoreWithARuleGetsItsProjectionsInTheRulesInterval()
        Sql("DELETE FROM ForecastingRule WHERE ForecastingRuleID = 9016; INSERT INTO ForecastingRule (ForecastingRuleID, Name, `Interval`) VALUES (9016, 'Half hours 9016', '30'); REPLACE INTO ForecastingRuleEntity (EntityID, ForecastingRuleID) VALUES (916, 9016)")
        ' Rule 9016's interval '30' puts 10:00 and 10:15 in one half hour, 10 + 20 = 30, and 10:30
        ' in the next, 40.
        SeedForecast(916, "(916, '2026-12-14 10:00', 0, 0, 10), (916, '2026-12-14 10:15', 0, 0, 20), (916, '2026-12-14 10:30', 0, 0, 40)")
        Dim halfHours = ForecastingService.GetProjectionsPerRuleInterval(916, #12/14/2026#, -1, -1, Nothing)
        Assert.Equal({30D, 40D}, halfHours.Select(Function(h) h.AdjustedForecastAmount))
    End Sub

    <Fact>
    Public Sub ListedItemsGetOneProjectionEachPerInterval()
        ' Item 9001 has 10 at 10:00 and 20 at 10:30, one hour together making 30; 9002 gives 5;
        ' 9003 is not in the list and its 99 is left out.
        SeedForecast(904, "(904, '2026-12-14 10:00', 9001, 0, 10), (904, '2026-12-14 10:30', 9001, 0, 20), (904, '2026-12-14 10:15', 9002, 0, 5), (904, '2026-12-14 10:00', 9003, 0, 99)")
        Dim projections = ForecastingService.GetProjectionsPerGivenInterval(904, #12/14/2026#, -1, -1, 60, itemIds:=New List(Of Long) From {9001, 9002})
        Assert.Equal({"9001:30", "9002:5"}, projections.Select(Function(p) $"{p.ItemID}:{p.AdjustedForecastAmount:0.##}"))
    End Sub

    <Fact>
    Public Sub OrderingReadsTheStoresModuleForecastSetting()
        ' The store's one setting row is returned for Ordering with entry 9005 and UseOriginal 0,
        ' while Labour, with no row of its own, gives Nothing.
        Sql("DELETE FROM ForecastModuleSetting WHERE EntityID = 905; INSERT INTO ForecastModuleSetting VALUES (905, 1, 9005, 0)")
        Dim setting = ForecastService.GetModuleForecastSetting(905, ForecastService.ForecastModuleIdEnum.Ordering)
        Assert.Equal({9005L, 0L}, {setting.ForecastEntryId, CLng(setting.UseOriginal)})
        Assert.Null(ForecastService.GetModuleForecastSetting(905, ForecastService.ForecastModuleIdEnum.Labour))
    End Sub

End Class
