Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities

' System jobs that go through ServiceCache, which keeps what it holds for the whole test run: each test uses its own ids.
Public Class CachedSystemJobTests

    ''' <summary>
    ''' Test ids are in the 400s and 4000s, apart from the other files' ranges.
    ''' </summary>
    <Fact>
    Public Sub ConfigurationOfAnEntitysTemplateOverridesTheDefaultAndIsKeptUntilCleared()
        Dim setting = ConfigurationEnum.UseNewItemsTravelPathSort
        ' The setting's own value is '0' and template 4000 gives it '1'. Entity 400 is in template
        ' 4000 and 401 is not.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(setting)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 4000; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 4000;
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (4000, {CInt(setting)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (4000, 4000, '1');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (4000, 400)")
        ' Drops any cached copy of the setting so the rows seeded above are read.
        ConfigurationService.ClearConfigurationCache(setting)
        ' Entity 400 gets the template's '1', which is True. Entity 401 gets the default '0',
        ' which is False.
        Assert.Equal({True, False}, {ConfigurationService.GetConfigurationBoolean(setting, 400), ConfigurationService.GetConfigurationBoolean(setting, 401)})
        Sql("UPDATE ConfigurationSetting SET Value = 'True' WHERE ConfigurationSettingID = 4000")
        ' The default was changed to 'True' in the database, but the cached False for 401 is still
        ' served.
        Assert.False(ConfigurationService.GetConfigurationBoolean(setting, 401))
        ConfigurationService.ClearConfigurationCache(setting)
        ' After the clear, the changed default is read and is True.
        Assert.True(ConfigurationService.GetConfigurationBoolean(setting, 401))
    End Sub

    <Fact>
    Public Sub EntityIsKeptInTheCacheUntilRemovedFromIt()
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (402, 'Quay', 'S402')")
        ' The first read loads entity 402 into the cache.
        Assert.Equal("S402", EntityService.GetEntityByEntityID(402).StoreNumber)
        Sql("UPDATE Entity SET Entity = 'Pier' WHERE EntityID = 402")
        ' The rename to 'Pier' is not seen while the cached entity is kept.
        Assert.Equal("Quay", EntityService.GetEntityByEntityID(402).Entity)
        EntityService.RemoveEntityFromCache(402)
        Assert.Equal("Pier", EntityService.GetEntityByEntityID(402).Entity)
    End Sub

    <Fact>
    Public Sub CurrentTradingDayIsTheOneOpenAtTheEntitysLocalTime()
        ' Entity 403 is 10 hours ahead of UTC. Day one runs from 20 hours before now to 4 hours
        ' after now in UTC, and day two follows it. Local now is UTC + 10, which falls in day two,
        ' so the expected day is 3 April.
        Sql("REPLACE INTO TimeZoneOffsets VALUES (403, 10); DELETE FROM MXDay WHERE EntityID = 403; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES
             (403, UTC_TIMESTAMP() - INTERVAL 20 HOUR, UTC_TIMESTAMP() + INTERVAL 4 HOUR, '2040-04-02'), (403, UTC_TIMESTAMP() + INTERVAL 4 HOUR, UTC_TIMESTAMP() + INTERVAL 28 HOUR, '2040-04-03')")
        ' The offsets are cached as one set: it is read afresh here and not kept for the other tests.
        TimeZoneOffsetService.ClearCache()
        Try
            Assert.Equal(#4/3/2040#, EntityService.GetEntityCurrentTradingDay(403))
        Finally
            TimeZoneOffsetService.ClearCache()
        End Try
    End Sub

    <Fact>
    Public Sub VendorNameIsKeptUntilItsReferenceListIsCleared()
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (4000, 'Acme')")
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Vendor)
        ' The service comes from IoC, while ClearCache is called on the shared
        ' ReferenceDataService, and both act on the same vendor list.
        Dim references = IoC.Resolve(Of IReferenceDataService)()
        Assert.Equal("Acme", references.GetVendorName(4000))
        Sql("UPDATE Vendor SET VendorName = 'Zenith' WHERE VendorID = 4000")
        ' The rename is not seen while the vendor list is cached.
        Assert.Equal("Acme", references.GetVendorName(4000))
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Vendor)
        Assert.Equal("Zenith", references.GetVendorName(4000))
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.Vendor) ' one list for all vendors: not kept for the other tests
    End Sub

    <Fact>
    Public Sub AdjustmentReasonIsFoundByNameInAnyCaseElseMinValue()
        Sql("REPLACE INTO AdjustmentReason VALUES (4000, 'Staff Meal')")
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.AdjustmentReason)
        ' "staff meal" finds 4000 even though its case differs. "Staff Meals" matches no name,
        ' which gives Long.MinValue.
        Assert.Equal({4000L, Long.MinValue}, {ReferenceDataService.GetAdjustmentReasonID("staff meal"), ReferenceDataService.GetAdjustmentReasonID("Staff Meals")})
        ReferenceDataService.ClearCache(ReferenceDataService.ReferenceCacheKey.AdjustmentReason)
    End Sub

    <Fact>
    Public Sub SavedRulesetOfAnEntityElseTheGlobalOneIsLoaded()
        Dim rules = IoC.Resolve(Of IRuleService)()
        ' Saves a ruleset for entity 404 with safety stock 3 and one for entity 0 with safety
        ' stock 1.
        For Each entityID In {404L, 0L}
            Dim ruleset As New LabourRulesetBase With {.RuleModule = RuleModule.ItemSafetyStock, .EntityID = entityID, .RuleGroups = New RuleGroupCollection From {
                New SafetyStockRuleGroup With {.Name = "SafetyStockRule", .SafetyStockRules = New SafetyStockRuleList From {New SafetyStockRule With {.UPTConditionValue = Conditions.GreaterThan, .SafetyStockNumber = If(entityID = 0, 1, 3)}}}}}
            rules.Save(ruleset)
        Next
        Dim number = Function(entityID As Long) CType(rules.LoadByEntityId(RuleModule.ItemSafetyStock, entityID).RuleGroups(0), SafetyStockRuleGroup).SafetyStockRules.First().SafetyStockNumber
        ' Entity 404 loads its own ruleset, 3. Entity 405 has none saved here, so it is expected
        ' to get entity 0's ruleset, 1.
        Assert.Equal({3.0, 1.0}, {number(404), number(405)})
    End Sub

    <Fact>
    Public Sub LabourPayOfThePayCycleIsStoredByTradingDayAndJob()
        Dim setting = ConfigurationEnum.TimeandAttendancePayProcessing
        ' Template 4001 sets pay processing to '1' for entity 412. The pay cycle runs 1–14 May
        ' 2040. Three shifts fall inside it, and the 20 May shift falls outside it.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(setting)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 4001; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 4001;
             INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (4001, {CInt(setting)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (4001, 4001, '1');
             INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (4001, 412); DELETE FROM LabourPay WHERE EntityID = 412;
             DELETE FROM PayCycle WHERE EntityID = 412; INSERT INTO PayCycle (EntityID, StartDate, EndDate) VALUES (412, '2040-05-01', '2040-05-14');
             DELETE FROM AttendShift WHERE EntityID = 412; INSERT INTO AttendShift (EntityID, EmployeeID, JobID, LabourDay, PayStartTime, PayEndTime, PayRate) VALUES
             (412, 4000, 4000, '2040-05-02', '2040-05-02 06:00', '2040-05-02 10:00', 20), (412, 4000, 4000, '2040-05-02', '2040-05-02 12:00', '2040-05-02 14:00', 20),
             (412, 4000, 4001, '2040-05-03', '2040-05-03 08:00', '2040-05-03 09:30', 30), (412, 4000, 4000, '2040-05-20', '2040-05-20 06:00', '2040-05-20 10:00', 20)")
        ConfigurationService.ClearConfigurationCache(setting)
        Labour.AnalysisService.ProcessLabourPay(412, 4000, #5/5/2040 9:00:00 AM#)
        ' On 2 May, job 4000 is (4 + 2) hours × 20 = 120. On 3 May, job 4001 is 1.5 hours × 30 =
        ' 45. The 20 May shift is not in the result.
        Assert.Equal("2040-05-02 4000 120.00,2040-05-03 4001 45.00", Sql("SELECT GROUP_CONCAT(CONCAT(DATE(TradingDay), ' ', JobID, ' ', ROUND(ActualCost, 2)) ORDER BY TradingDay) FROM LabourPay WHERE EntityID = 412 AND EmployeeID = 4000"))
        ' 20 May lies in no seeded pay cycle of entity 412, and processing it throws.
        Assert.Throws(Of InvalidOperationException)(Sub() Labour.AnalysisService.ProcessLabourPay(412, 4000, #5/20/2040#))
    End Sub

    ''' <summary>
    ''' Seeds weeks 1 (5–11 January) and 2 (12–18 January) of 2044, both in month 1. The DELETE
    ''' first lets each test that calls it insert the same rows again.
    ''' </summary>
    Private Shared Sub SeedFiscalYear2044()
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2044'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt, MonthPeriodNo) VALUES ('2044', 1, '2044-01-05', '2044-01-11', 1), ('2044', 2, '2044-01-12', '2044-01-18', 1)")
    End Sub

    <Fact>
    Public Sub WeekOfADateIsTheFiscalPeriodHoldingIt()
        SeedFiscalYear2044()
        ' 14 January lies in period 2, 12–18 January.
        Dim week = PeriodDayService.GetMxPeriodForDate(#1/14/2044#, PeriodDayService.PeriodType.Week)
        Assert.Equal({"2044", "2"}, {week.FiscalYear, CStr(week.PeriodNo)})
        Assert.Equal({#1/12/2044#, #1/18/2044#}, {week.StartDate, week.EndDate})
    End Sub

    <Fact>
    Public Sub WeekBeginsWithItsPeriodElseOnTheMonday()
        SeedFiscalYear2044()
        ' 7 January lies in period 1, so its week begins on 5 January. Wednesday 10 February has
        ' no period, so its week begins on Monday 8 February.
        Assert.Equal({#1/5/2044#, #2/8/2044#}, {PeriodDetailService.GetBeginningOfWeek(#1/7/2044#), PeriodDetailService.GetBeginningOfWeek(#2/10/2044#)})
    End Sub

    <Fact>
    Public Sub RecipeZonesOfAStoreAreThoseOfTheRecipeType()
        ' Zones 4000 and 4002 are of type Recipe and 4001 is of type Labour. Store 407 is in all
        ' three.
        Sql("REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (4000, 'Recipe'), (4001, 'Labour'); REPLACE INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (4000, 'North', 4000), (4001, 'Crew', 4001), (4002, 'Summer', 4000);
             DELETE FROM EntityZone WHERE EntityID = 407; INSERT INTO EntityZone (EntityID, ZoneID) VALUES (407, 4000), (407, 4001), (407, 4002)")
        Assert.Equal({4000, 4002}, EntityZoneService.GetRecipeZonesForStore(407))
    End Sub

    <Fact>
    Public Sub EntitiesOfAZoneAreListed()
        Sql("DELETE FROM EntityZone WHERE ZoneID = 4010; INSERT INTO EntityZone (EntityID, ZoneID) VALUES (411, 4010), (410, 4010), (410, 4011)")
        ' Entities 411 and 410 are both in zone 4010 and are expected in ascending order. Entity
        ' 410's other zone does not add it twice.
        Assert.Equal({410L, 411L}, EntityZoneService.GetEntityListByZoneID(4010))
    End Sub

    <Fact>
    Public Sub StoreNumberFindsItsEntityElseZero()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (408, 'S408')")
        ' An unknown store number gives 0.
        Assert.Equal({408L, 0L}, {EntityService.GetEntityIDByStoreNumber("S408"), EntityService.GetEntityIDByStoreNumber("S499")})
    End Sub

    <Fact>
    Public Sub AmountsAreWrittenInTheEntitysCulture()
        Sql("REPLACE INTO Entity (EntityID, CultureName) VALUES (409, 'de-DE')")
        ' de-DE groups thousands with '.' and uses ',' for decimals.
        Assert.Equal("1.234,50", LocalisationService.FormatCurrencyValueNoSymbol(1234.5D, 409L))
    End Sub

    <Fact>
    Public Sub MonthToDateStartsAtTheFirstWeekOfTheFiscalMonth()
        ' Periods 4 and 5 make up month 2, and period 3 is month 1. They are inserted out of
        ' order.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2045'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt, MonthPeriodNo) VALUES
             ('2045', 5, '2045-02-06', '2045-02-12', 2), ('2045', 4, '2045-01-30', '2045-02-05', 2), ('2045', 3, '2045-01-23', '2045-01-29', 1)")
        Dim periods = IoC.Resolve(Of IPeriodDetailService)()
        ' 8 February lies in period 5. The first week of its month 2 is period 4, which begins 30
        ' January. 8 March lies in no period, so the result is DATE_NULL.
        Assert.Equal({#1/30/2045#, MxConstants.DATE_NULL}, {periods.GetMTDStartDate(#2/8/2045#), periods.GetMTDStartDate(#3/8/2045#)})
    End Sub

    <Fact>
    Public Sub SalesItemCharacteristicImportNeedsEachNamedValueToExist()
        Sql("REPLACE INTO Characteristic VALUES (4000, 'Colour', 0), (4001, 'Size', 0); REPLACE INTO CharacteristicValue VALUES (4000, 4000, 'Red'), (4001, 4001, 'Large')")
        ' "red" differs in case from the stored 'Red' and raises no error. "Huge" is not a value
        ' of Size.
        Dim record As New SalesItemCharacteristicImport(New Hashtable) With {.SalesItemID = 4000, .HierarchicalLevel1Name = "Colour", .HierarchicalLevel1Value = "red", .Attribute1Name = "Size", .Attribute1Value = "Huge"}
        Assert.False(New SalesItemCharacteristicImportValidator().Validate(record))
        ' Exactly one validation error is expected, the one for 'Huge'.
        Assert.Contains("'Huge' is not a value of characteristic 'Size'", CType(Assert.Single(record.ValidationErrors), MxEvent).Text)
    End Sub

End Class
