Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Model
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

' Import types as the task server runs them (see FileImportJobTests): the test writes the file, ImportService
' picks it up and DataImportClassSet maps, validates and imports each record. Seeded rows use entity ids
' 24000-24999, other ids 240000-249999; those of the tests after them (task 330000) entity ids 33000-33999, other ids 330000-339999.
Public Class ImportJobTests

    ''' <summary>
    ''' Each call passes task id 240000 and the same task name; the returned text is the run's log,
    ''' which the refusal tests search for error messages.
    ''' </summary>
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv") As String
        Return RunImportTask(240000, "Import 240000", importType, fileText, fileName)
    End Function

    <Fact>
    Public Sub InventoryItemGroupFileAddsTheGroup()
        ' Clearing the code first makes the run add a fresh group rather than meet one left by an
        ' earlier run.
        Sql("DELETE FROM ItemGroup WHERE ItemGroup = 'IG240000'")
        RunTask(ImportService.ImportType.InventoryItemGroup, "ItemGroupCode,Description" & vbLf & "IG240000,Dry goods" & vbLf)
        ' GROUP_CONCAT yields one value per matching row joined by commas, so the exact match also
        ' shows that the import added a single row.
        Assert.Equal("Dry goods", Sql("SELECT GROUP_CONCAT(Description) FROM ItemGroup WHERE ItemGroup = 'IG240000'"))
        Sql("DELETE FROM ItemGroup WHERE ItemGroup = 'IG240001'")
        ' The VB literal becomes the CSV field "12"" plates", which CSV quoting reads as 12"
        ' plates; the assertion checks that a doubled quote inside a quoted field survives as one
        ' quote.
        RunTask(ImportService.ImportType.InventoryItemGroup, "ItemGroupCode,Description" & vbLf & "IG240001,""12"""" plates""" & vbLf)
        Assert.Equal("12"" plates", Sql("SELECT GROUP_CONCAT(Description) FROM ItemGroup WHERE ItemGroup = 'IG240001'"))
    End Sub

    <Fact>
    Public Sub InventoryItemSubGroupFileAddsTheSubGroupUnderItsGroupAndMovesIt()
        ' Two groups are seeded with fixed ids so the sub group's GroupID can be asserted as a
        ' number; the sub group code is cleared first so the first run inserts.
        Sql("DELETE FROM ItemSubGroup WHERE ItemSubGroup = 'SG240010'; DELETE FROM ItemGroup WHERE ItemGroupID IN (240010, 240011); INSERT INTO ItemGroup (ItemGroupID, ItemGroup, Description) VALUES (240010, 'IG240010', 'Frozen'), (240011, 'IG240011', 'Chilled')")
        RunTask(ImportService.ImportType.InventoryItemSubGroup, "ItemSubGroupCode,Description,ItemGroupCode" & vbLf & "SG240010,Ice cream,IG240010" & vbLf)
        ' Group code IG240010 is looked up to its id, so the row must read Ice cream under group
        ' 240010.
        Assert.Equal("Ice cream 240010", Sql("SELECT GROUP_CONCAT(Description, ' ', GroupID) FROM ItemSubGroup WHERE ItemSubGroup = 'SG240010'"))
        ' Importing the same sub group code under another group code must move and rename the
        ' existing row rather than add a second one, as the single value asserted next shows.
        RunTask(ImportService.ImportType.InventoryItemSubGroup, "ItemSubGroupCode,Description,ItemGroupCode" & vbLf & "SG240010,Gelato,IG240011" & vbLf)
        Assert.Equal("Gelato 240011", Sql("SELECT GROUP_CONCAT(Description, ' ', GroupID) FROM ItemSubGroup WHERE ItemSubGroup = 'SG240010'"))
        ' The service lookup by code and group id must see the moved row under group 240011.
        Assert.Equal("Gelato", ItemSubGroupService.GetByItemSubGroupGroupID("SG240010", 240011)("Description"))
        ' IG240019 was never seeded, so this row must be refused.
        Dim log = RunTask(ImportService.ImportType.InventoryItemSubGroup, "ItemSubGroupCode,Description,ItemGroupCode" & vbLf & "SG240010,Sorbet,IG240019" & vbLf)
        Assert.Contains("Item Group 'IG240019' not found", log)
        ' The refused row leaves the earlier Gelato row under 240011 untouched.
        Assert.Equal("Gelato 240011", Sql("SELECT GROUP_CONCAT(Description, ' ', GroupID) FROM ItemSubGroup WHERE ItemSubGroup = 'SG240010'"))
    End Sub

    <Fact>
    Public Sub SalesItemGroupFileAddsTheGroup()
        Sql("DELETE FROM SalesItemGroup WHERE SalesItemGroup = 'SIG240020'")
        ' The file has the same header-plus-one-row shape as the inventory group file, but the row
        ' goes to the sales item group table.
        RunTask(ImportService.ImportType.SalesItemGroup, "SalesItemGroupCode,Description" & vbLf & "SIG240020,Cafe" & vbLf)
        Assert.Equal("Cafe", Sql("SELECT GROUP_CONCAT(Description) FROM SalesItemGroup WHERE SalesItemGroup = 'SIG240020'"))
    End Sub

    <Fact>
    Public Sub SalesItemCategoryFileAddsTheCategoryUnderItsDepartment()
        ' Department 240030 is seeded with code D240030 so that the category's department code
        ' resolves to that id.
        Sql("DELETE FROM ItemSalesCategory WHERE ItemSalesCategory = 'SIC240030'; DELETE FROM SalesItemDept WHERE SalesItemDeptID = 240030; INSERT INTO SalesItemDept (SalesItemDeptID, SalesItemDept, SortCode) VALUES (240030, 'D240030', 1)")
        RunTask(ImportService.ImportType.SalesItemCategory, "SalesItemCategoryCode,Description,SalesItemDeptCode,PosDepartmentCode,SortCode,Status" & vbLf & "SIC240030,Hot drinks,D240030,P30,4,A" & vbLf)
        ' The expected text traces the row: D240030 resolves to 240030, P30 and 4 are stored as
        ' given, and status A is stored as 1.
        Assert.Equal("Hot drinks 240030 P30 4 1", Sql("SELECT GROUP_CONCAT(Description, ' ', SalesItemDeptID, ' ', PosDepartmentCode, ' ', SortCode, ' ', Status) FROM ItemSalesCategory WHERE ItemSalesCategory = 'SIC240030'"))
        ' D240039 does not exist, so the second category must be refused with a message naming the
        ' unknown department code.
        Assert.Contains("Sales Item Department 'D240039' not found", RunTask(ImportService.ImportType.SalesItemCategory, "SalesItemCategoryCode,Description,SalesItemDeptCode,PosDepartmentCode,SortCode,Status" & vbLf & "SIC240031,Cold drinks,D240039,P30,4,A" & vbLf))
    End Sub

    <Fact>
    Public Sub UnitsOfMeasureFileAddsBothUnitsAndTheirConversion()
        ' The conversion keyed on the from-unit and both unit names are cleared, so the run must
        ' create the two units and the link between them.
        Sql("DELETE FROM Unit WHERE sFromUnit_cd = 'C240040'; DELETE FROM UnitOfMeasure WHERE UomName IN ('C240040', 'E240040')")
        RunTask(ImportService.ImportType.UnitsofMeasure, "FromUnitName,FromUnitDescription,ToUnitName,ToUnitDescription,ConversionRate" & vbLf & "C240040,Case,E240040,Each,12" & vbLf)
        ' One row of Case to Each at 12 must give a conversion rate of 12 from C240040 to E240040;
        ' the third argument is passed as Nothing.
        Assert.Equal(12D, CDec(UnitService.GetByFromTo("C240040", "E240040", Nothing)("fConversionRate")))
    End Sub

    <Fact>
    Public Sub BusinessCalendarFileAddsTheWeeksDaysAndItsYear()
        ' Year 2994 rows are cleared from all three tables so the day count below covers this
        ' import alone.
        Sql("DELETE FROM PeriodDetail WHERE sFiscalyear = '2994'; DELETE FROM BusinessCalendarDay WHERE sFiscalYear = '2994'; DELETE FROM BusinessCalendarYear WHERE sFiscalYear = '2994'")
        RunTask(ImportService.ImportType.BusinessCalendar, "FiscalYear,QuarterNo,MonthPeriodNo,MonthPeriodName,WeekPeriodNo,WeekPeriodName,WeekStartDate,WeekEndDate,Sequence" & vbLf & "2994,1,1,Jan,1,Week 1,2994-01-05,2994-01-11,240001" & vbLf)
        ' The single week runs from 2994-01-05 to 2994-01-11 with both ends included, so the run
        ' must create 7 calendar days starting on the 5th.
        Assert.Equal("7 2994-01-05", Sql("SELECT CONCAT(COUNT(*), ' ', DATE_FORMAT(MIN(CalendarDay), '%Y-%m-%d')) FROM BusinessCalendarDay WHERE sFiscalYear = '2994'"))
    End Sub

    <Fact>
    Public Sub StoreCalendarFileAddsTheCalendarAndItsPeriod()
        ' Only the named calendar's days and periods are removed and the Calendar row is kept, so
        ' on a rerun the import must reuse that calendar rather than add a second, as the count of
        ' 1 below checks.
        Sql("DELETE d FROM CalendarFiscalDay d JOIN Calendar c ON c.CalendarID = d.CalendarID WHERE c.Calendar = 'Cal 240050'; DELETE p FROM CalendarFiscalPeriod p JOIN Calendar c ON c.CalendarID = p.CalendarID WHERE c.Calendar = 'Cal 240050'")
        RunTask(ImportService.ImportType.StoreCalendar, "Calendar,FiscalYear,WeekPeriodNo,WeekStartDate,WeekEndDate,WeekPeriodName,QuarterNo,MonthPeriodName,MonthPeriodNo,Sequence" & vbLf & "Cal 240050,FY2405,1,2026-01-05,2026-01-11,Week 1,1,Jan,1,1" & vbLf)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM Calendar WHERE Calendar = 'Cal 240050'"))
        ' Week 1 spans 2026-01-05 to 2026-01-11, so period 1 must hold 7 days with exactly those
        ' first and last dates.
        Assert.Equal("7 2026-01-05 2026-01-11", Sql("SELECT CONCAT(COUNT(*), ' ', DATE_FORMAT(MIN(d.DayDate), '%Y-%m-%d'), ' ', DATE_FORMAT(MAX(d.DayDate), '%Y-%m-%d')) FROM CalendarFiscalDay d JOIN Calendar c ON c.CalendarID = d.CalendarID WHERE c.Calendar = 'Cal 240050' AND d.PeriodNo = 1"))
    End Sub

    <Fact>
    Public Sub EntityItemActivationFileSetsTheStoresMinLevelAndAverageCost()
        ' The store and item are upserted with REPLACE and the store's EntityItem and ItemQty rows
        ' are rebuilt, so the assertion's join on both tables finds exactly one pair.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24000, 'S24000'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (240060, 'II240060', 'EA'); DELETE FROM EntityItem WHERE EntityID = 24000; DELETE FROM ItemQty WHERE EntityID = 24000; " &
            "INSERT INTO EntityItem (EntityID, ItemID, InventoryUnit) VALUES (24000, 240060, 'EA'); INSERT INTO ItemQty (EntityID, ItemID) VALUES (24000, 240060)")
        ' ActivationDate and OnHandQuantity are left empty; only AverageCost 2.75 and MinLevel 4
        ' carry values.
        RunTask(ImportService.ImportType.EntityItemActivation, "StoreNumber,ItemCode,ActivationDate,OnHandQuantity,AverageCost,MinLevel" & vbLf & "S24000,II240060,,,2.75,4" & vbLf)
        ' MinLevel lands in ItemQty and AverageCost in EntityItem, so the assertion joins the two
        ' on store and item; the cost shows four decimals, as the column holds it.
        Assert.Equal("4 2.7500", Sql("SELECT CONCAT(q.MinLevel_qty, ' ', e.AverageCost) FROM EntityItem e JOIN ItemQty q ON q.EntityID = e.EntityID AND q.ItemID = e.ItemID WHERE e.EntityID = 24000 AND e.ItemID = 240060"))
    End Sub

    <Fact>
    Public Sub FullyCostedLabourFileStoresTheDaysCostOfTheEmployeesJob()
        ' The user row ties employee number E240070 to employee id 240070 at store 24001, and the
        ' job row names Grill 240070, so both file values have ids to resolve to.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24001, 'S24001'); REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (240070, 'ij240070', 24001, 240070, 'E240070'); " &
            "REPLACE INTO Job (JobID, Name) VALUES (240070, 'Grill 240070'); DELETE FROM LabourPay WHERE EntityID = 24001")
        RunTask(ImportService.ImportType.FullyCostedLabour, "StoreNumber,TradingDay,EmployeeNumber,Job,ActualCost" & vbLf & "S24001,2026-12-14,E240070,Grill 240070,88.50" & vbLf)
        ' The employee number and the job name both resolve to id 240070, and the cost of 88.50 is
        ' stored as 88.5000.
        Assert.Equal("240070 240070 88.5000", Sql("SELECT GROUP_CONCAT(EmployeeID, ' ', JobID, ' ', ActualCost) FROM LabourPay WHERE EntityID = 24001"))
    End Sub

    <Fact>
    Public Sub EntityItemFileAddsTheItemAtTheStore()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24002, 'S24002'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (240090, 'II240090', 'EA'); DELETE FROM EntityItem WHERE EntityID = 24002")
        ' Status A with levels 2 and 9 must create the store's item row with those min and max
        ' quantities.
        RunTask(ImportService.ImportType.EntityItem, "StoreNumber,ItemCode,Status,MinLevel,MaxLevel" & vbLf & "S24002,II240090,A,2,9" & vbLf)
        Assert.Equal("2 9", Sql("SELECT GROUP_CONCAT(MinLevel_qty, ' ', MaxLevel_qty) FROM EntityItem WHERE EntityID = 24002 AND ItemID = 240090"))
    End Sub

    <Fact>
    Public Sub SourceSystemAndItsStoreMappingAreAddedAndListed()
        ' Mapped stores are cleared before their source system, since the store rows carry its
        ' ImportMapSourceID.
        Sql("DELETE FROM ImportMapSourceEntity WHERE ImportMapSourceID = 240100; DELETE FROM ImportMapSourceSystem WHERE ImportMapSourceID = 240100")
        ' No import task runs here: the source system and its store mapping are written straight
        ' through the services.
        ImportMapSourceService.InsertImportMapSourceSystem(New ImportMapSourceSystem With {.ImportMapSourceID = 240100, .SourceSystemName = "POS 240100"})
        ImportMapSourceEntityService.Insert(New ImportMapSourceEntity With {.ImportMapSourceID = 240100, .ImportEntityID = 240101, .SourceStoreNumber = "P-77", .EntityID = 24003})
        Assert.True(ImportMapSourceService.CheckImportMapSourceSystemExists("POS 240100"))
        ' Listing by source 240100 and import entity 240101 must return only the P-77 mapping to
        ' store 24003.
        Dim mapped = ImportMapSourceEntityService.ListBySourceIDImportEntityID(240100, 240101)
        Assert.Equal("P-77 24003", String.Join(",", mapped.Select(Function(m) m.SourceStoreNumber & " " & m.EntityID)))
    End Sub

    <Fact>
    Public Sub UploadedRowsWithAnUnknownStoreABadDateOrARepeatAreFound()
        ' Only S24004 is seeded; the other store numbers in the table are meant to be unknown.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24004, 'S24004')")
        ' The three rows are a valid one, one with an unknown store and a day-first date, and an
        ' exact repeat of the first.
        Dim table As New DataTable
        table.Columns.Add("Store") : table.Columns.Add("WeekEnding") : table.Columns.Add("Amount")
        table.Rows.Add("S24004", "2026/12/13", "10.50")
        table.Rows.Add("S24999X", "13-12-2026", "11")
        table.Rows.Add("S24004", "2026/12/13", "10.50")
        ' Only the unknown store number is reported; S24004 appears twice but is valid.
        Assert.Equal("S24999X", String.Join(",", DataUploadService.GetInvalidStoreNumbers(table)))
        ' Each call passes the row's position counted from 1 as its last argument; column 1 holds
        ' the date, and 2026/12/13 must be accepted while 13-12-2026 is not.
        Assert.True(DataUploadService.CheckIsValidDate(table.Rows(0), 1, 1))
        Assert.False(DataUploadService.CheckIsValidDate(table.Rows(1), 1, 2))
        ' Row 3 repeats row 1 in every column, so it is a duplicate, while row 2 matches no other
        ' row.
        Assert.False(DataUploadService.CheckIsNotDuplicate(table, table.Rows(2), 3))
        Assert.True(DataUploadService.CheckIsNotDuplicate(table, table.Rows(1), 2))
        ' A fourth row adds a store number padded with spaces, and the invalid list is rebuilt
        ' from the four-row table before column 0 of that row is checked against it.
        table.Rows.Add(" S24998X ", "2026/12/13", "9")
        Assert.False(DataUploadService.CheckValueInInvalidDataList(table.Rows(3), 0, 4, DataUploadService.GetInvalidStoreNumbers(table)))
    End Sub

    <Fact>
    Public Sub TransactionBudgetFileStoresTheStoresDayBudget()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24005, 'S24005'); DELETE FROM TransactionBudgetDetail WHERE EntityID = 24005")
        RunTask(ImportService.ImportType.TransactionBudget, "StoreNumber,BudgetDate,BudgetValue" & vbLf & "S24005,2026-12-14,1500.25" & vbLf)
        ' The budget of 1500.25 for the store's day must be stored as 1500.2500 in the detail
        ' table.
        Assert.Equal("1500.2500", Sql("SELECT GROUP_CONCAT(Budget) FROM TransactionBudgetDetail WHERE EntityID = 24005"))
    End Sub

    <Fact>
    Public Sub EntitySalesItemCostFileStoresTheItemsCost()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (24006, 'S24006'); DELETE FROM SalesItem WHERE SalesItemID = 240110; INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (240110, 'SI240110', 'Pie')")
        Sql("DELETE FROM EntitySalesItemCost WHERE EntityID = 24006")
        ' Sales item code SI240110 must resolve to id 240110, and the cost date and the cost of
        ' 1.10 must be stored against store 24006.
        RunTask(ImportService.ImportType.EntitySalesItemCost, "StoreNumber,CostDate,ItemCode,SalesCost,CostType" & vbLf & "S24006,2026-12-14,SI240110,1.10,Standard" & vbLf)
        Assert.Equal("240110 2026-12-14 1.1000", Sql("SELECT GROUP_CONCAT(SalesItemID, ' ', DATE_FORMAT(CostDate, '%Y-%m-%d'), ' ', SalesCost) FROM EntitySalesItemCost WHERE EntityID = 24006"))
    End Sub

    ' Vendor 380100's item 380100 at zone 8300's stores 38010 and 38011 (ids 38000-38999, zone 8300-8399); the cost report of the post-import is on.
    <Fact>
    Public Sub VendorPricingFileSetsTheZoneStoresPurchaseUnitAndReportsTheItemsLastCosts()
        ' Both stores join zone Z8300, both vendor store items start with purchase unit BAG, and
        ' CS38 converts to EA38 at 12; of the two store items, only store 38010's is marked in
        ' use.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (38010, 'S38010'), (38011, 'S38011'); REPLACE INTO ZoneType (ZoneTypeID, ZoneType) VALUES (8300, 'ZT8300'); REPLACE INTO Zone (ZoneID, Zone, ZoneTypeID) VALUES (8300, 'Z8300', 8300); DELETE FROM EntityZone WHERE ZoneID = 8300; INSERT INTO EntityZone (EntityID, ZoneID) VALUES (38010, 8300), (38011, 8300);" &
            "REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES (380100, 'V-380100', 'Pricing 380100'); REPLACE INTO Item (ItemID, ItemCode, Description, PurchaseUnit, InventoryUnit) VALUES (380100, '380100', 'Rye flour', 'CS38', 'EA38');" &
            "DELETE FROM UnitOfMeasure WHERE UomName IN ('CS38', 'EA38'); INSERT INTO UnitOfMeasure (UomName) VALUES ('CS38'), ('EA38'); DELETE FROM Unit WHERE sFromUnit_cd = 'CS38'; INSERT INTO Unit (sFromUnit_cd, sToUnit_cd, fConversionRate) VALUES ('CS38', 'EA38', 12);" &
            "DELETE FROM VendorItem WHERE VendorID = 380100; INSERT INTO VendorItem (VendorID, ItemID, VendorCode) VALUES (380100, 380100, 'VI380100'); DELETE FROM VendorEntity WHERE VendorID = 380100; INSERT INTO VendorEntity (VendorID, EntityID) VALUES (380100, 38010), (380100, 38011);" &
            "DELETE FROM VendorEntityItem WHERE VendorID = 380100; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode, PurchaseUnit) VALUES (380100, 38010, 380100, 'VI380100', 'BAG'), (380100, 38011, 380100, 'VI380100', 'BAG');" &
            "DELETE FROM EntityItem WHERE ItemID = 380100; INSERT INTO EntityItem (EntityID, ItemID, InUse, InventoryUnitCost, LastCostUpdate) VALUES (38010, 380100, 1, 2.5, '2026-12-01 10:00'), (38011, 380100, 0, 3, '2026-12-02 10:00');" &
            "DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = 88; INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (380001, 88, '1')")
        ServiceCache.ClearAll(False) ' the post-import settings are read afresh
        ' The task's source folder is captured in the setUp callback because the cost report is
        ' written under it.
        Dim folder As String = Nothing
        ' Row 1 names purchase unit CS38, which exists, and row 2 names XX38, which does not, so
        ' one record applies and one is refused in the same run.
        Dim log = RunImportTask(380000, "Import 380000", ImportService.ImportType.VendorPricing, "VendorCode,VendorItemCode,ItemCode,Zone,PurchaseUOM,InventoryUOM,EffectiveFrom" & vbLf &
                                "V-380100,VI380100,380100,Z8300,CS38,EA38," & vbLf & "V-380100,VI380100,380100,Z8300,XX38,EA38," & vbLf, setUp:=Sub(t) folder = t.SourceFolder)
        ' The setting is removed straight after the run, before any assertion can fail, so no
        ' later test runs with it.
        Sql("DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = 88")
        ' Both stores in the zone must now carry CS38 in place of the seeded BAG.
        Assert.Equal({"CS38", "CS38"}, {38010L, 38011L}.Select(Function(e) VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(380100, e, "VI380100").PurchaseUnit))
        Assert.Contains("Purchase UOM does not exist", log)
        ' Exactly one report file must exist under Reports, and after its header line it must hold
        ' one row, for store S38010, with the seeded cost time and unit cost of 2.5.
        Assert.Equal("S38010,380100,Rye flour,2026-12-01 10:00:00,2.5000", IO.File.ReadAllLines(IO.Directory.GetFiles(IO.Path.Combine(folder, "Reports")).Single()).Skip(1).Single())
    End Sub

    ''' <summary>
    ''' Tests from here on run as task 330000, and setUp lets a test set fields on the task before
    ''' it runs, such as the source pair set by MappedFrom.
    ''' </summary>
    Private Function RunTask3(ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv", Optional ByVal setUp As Action(Of DataImportTask) = Nothing) As String
        Return RunImportTask(330000, "Import 330000", importType, fileText, fileName, setUp)
    End Function

    <Fact>
    Public Sub InventoryItemMasterFileAddsTheItemWithItsExpiryInHours()
        ' Unit EA330 is added only when missing, so reruns and the other tests that seed it share
        ' one row.
        Sql("DELETE FROM Item WHERE ItemCode = '330200'; INSERT INTO UnitOfMeasure (UomName) SELECT 'EA330' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM UnitOfMeasure WHERE UomName = 'EA330')")
        RunTask3(ImportService.ImportType.InventoryItemMaster, "ItemCode,Description,InventoryUnit,ExpiryTimeDays,ExpiryTimeHours,Status" & vbLf & "330200,Flour,EA330,2,5,A" & vbLf)
        ' Expiry of two days and five hours must be stored as 2 × 24 + 5 = 53 hours.
        Assert.Equal("Flour EA330 53.0000", Sql("SELECT CONCAT(Description, ' ', InventoryUnit, ' ', ExpiryTime) FROM Item WHERE ItemCode = '330200'"))
    End Sub

    <Fact>
    Public Sub InventoryItemMasterRowWithALetteredCodeIsRefused()
        Sql("DELETE FROM Item WHERE ItemCode = 'X330201'")
        ' Code X330201 starts with a letter, so the row must be refused and no Item row may
        ' appear.
        Dim log = RunTask3(ImportService.ImportType.InventoryItemMaster, "ItemCode,Description,InventoryUnit" & vbLf & "X330201,Sugar,EA330" & vbLf)
        Assert.Contains("'X330201' is not a valid ItemCode", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM Item WHERE ItemCode = 'X330201'"))
    End Sub

    <Fact>
    Public Sub QuarebexGoLiveFileSetsTheStoresGoLiveForNextMondayWithItsChangeAmount()
        ' The store number 33010 equals the store's id as text and matches the LOCATION_NUM column
        ' of the file.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33010, '33010'); DELETE FROM CFAGoLive WHERE EntityID = 33010")
        RunTask3(ImportService.ImportType.QUAREBEXGoLiveImport, "LOCATION_NUM,CHANGE_AMT" & vbLf & "33010,150.00" & vbLf)
        ' Next Monday is counted from today: a Sunday adds 1 day and any other day adds 8 minus
        ' its weekday number, so a Saturday adds 2 and a Monday adds 7, giving the following
        ' week's Monday.
        Dim monday = Date.Today.AddDays(If(Date.Today.DayOfWeek = DayOfWeek.Sunday, 1, 8 - CInt(Date.Today.DayOfWeek)))
        ' The change amount of 150.00 must be stored as 150.0000 on that date.
        Assert.Equal(monday.ToString("yyyy-MM-dd") & " 150.0000", Sql("SELECT CONCAT(DATE_FORMAT(GoLiveDate, '%Y-%m-%d'), ' ', ChangeAmount) FROM CFAGoLive WHERE EntityID = 33010"))
    End Sub

    <Fact>
    Public Sub QuarebexCustomerFileReplacesTheImportedCustomers()
        ' An old customer row is added without clearing the table, so the single row asserted
        ' below shows that the run replaced the store's earlier customers.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33011, '33011'); INSERT INTO CFACustomerImport (EntityID, CUSTOMER_ID) VALUES (33011, 'OLD330110')")
        RunTask3(ImportService.ImportType.QUAREBEXCustomerImport, "LOCATION_NUM,CUSTOMER_ID,CUSTOMER_NAME,CONTACT_NAME,PHONE,CELL_PHONE,BILL_TO_ADDRESS_1,BILL_TO_ADDRESS_2,BILL_TO_CITY,BILL_TO_STATE,BILL_TO_ZIP_CODE,FAX,EMAIL_ADDRESS,STATUS_CODE,CUSTOMER_NOTE" & vbLf &
            "33011,C330110,Harbour School,Ann Lee,555-0100,,1 Quay St,,Portsmouth,NH,03801,,office@school.example,A,Net 30" & vbLf)
        Assert.Equal("33011 C330110 Harbour School Portsmouth A", Sql("SELECT GROUP_CONCAT(EntityID, ' ', CUSTOMER_ID, ' ', CUSTOMER_NAME, ' ', BILL_TO_CITY, ' ', STATUS_CODE) FROM CFACustomerImport WHERE EntityID = 33011"))
    End Sub

    <Fact>
    Public Sub QuarebexOnAccountSalesFileStoresEachSaleWithItsCustomerBalanceEvent()
        ' Balance events are cleared before the sales they point to through CFAOnAccountSaleID.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33012, '33012'); DELETE FROM CFACustomerBalanceEvent WHERE EntityID = 33012; DELETE FROM CFAOnAccountSale WHERE EntityID = 33012")
        RunTask3(ImportService.ImportType.QUAREBEXOnAccountSalesImport, "LOCATION_NUM,TRANSACTION_ID,CUSTOMER_ID,CUSTOMER_NAME,CASHIER_NAME,SHIFT,BUSINESS_DATE,INVOICE_NUM,SALE_AMT,SALES_TAX,ALLOCATED,UNCOLLECTIBLE,OUTSIDE_SALE_TYPE,TAXEXEMPT_SALE_TYPE" & vbLf &
            "33012,T1,C330120,Harbour School,Bo,1,2026-12-14,INV-1,40.00,2.50,N,N,N,N" & vbLf & "33012,T2,C330121,Quay Club,Bo,1,2026-12-14,INV-2,10.00,0,N,N,N,N" & vbLf)
        ' Each event amount is sale plus tax, 40.00 + 2.50 = 42.50 and 10.00 + 0 = 10.00; ordering
        ' by customer fixes the order of the two joined values.
        Assert.Equal("C330120 INV-1 2026-12-14 42.5000,C330121 INV-2 2026-12-14 10.0000", Sql("SELECT GROUP_CONCAT(s.CustomerID, ' ', s.InvoiceNumber, ' ', DATE_FORMAT(e.EventDate, '%Y-%m-%d'), ' ', e.Amount ORDER BY s.CustomerID) " &
            "FROM CFAOnAccountSale s JOIN CFACustomerBalanceEvent e ON e.CFAOnAccountSaleID = s.CFAOnAccountSaleID WHERE s.EntityID = 33012"))
    End Sub

    ''' <summary>
    ''' Points the task at a source system and import entity; the mapping tables that the tests
    ''' check are keyed on this pair.
    ''' </summary>
    Private Shared Sub MappedFrom(ByVal sourceSystemId As Long, ByVal importEntityId As Long, ByVal task As DataImportTask)
        task.ImportMapSourceSystemID = sourceSystemId
        task.ImportEntityID = importEntityId
    End Sub

    <Fact>
    Public Sub CustomerItemGroupFileAddsTheGroupAndMapsItsSourceId()
        Sql("DELETE FROM ItemGroup WHERE ItemGroup = 'IG330300'; DELETE FROM ImportMapSourceItemGroup WHERE ImportMapSourceID = 330300")
        RunTask3(ImportService.ImportType.Customer_ItemGroup, "ExternalLinkID,Name,Description" & vbLf & "EXT330300,IG330300,Sauces" & vbLf, setUp:=Sub(t) MappedFrom(330300, 330301, t))
        ' External link id EXT330300 must be recorded as the group's source id under source 330300
        ' and import entity 330301.
        Assert.Equal("Sauces EXT330300", Sql("SELECT GROUP_CONCAT(g.Description, ' ', m.SourceItemGroupID) FROM ItemGroup g JOIN ImportMapSourceItemGroup m ON m.ItemGroupID = g.ItemGroupID AND m.ImportMapSourceID = 330300 AND m.ImportEntityID = 330301 WHERE g.ItemGroup = 'IG330300'"))
    End Sub

    <Fact>
    Public Sub CustomerItemGroupWithTheNameOfAnotherGroupIsRefused()
        ' A group named IG330310 already exists with description Dry, so the import must refuse to
        ' add a second one.
        Sql("DELETE FROM ItemGroup WHERE ItemGroup = 'IG330310'; INSERT INTO ItemGroup (ItemGroup, Description) VALUES ('IG330310', 'Dry')")
        Dim log = RunTask3(ImportService.ImportType.Customer_ItemGroup, "ExternalLinkID,Name,Description" & vbLf & "EXT330310,IG330310,Wet" & vbLf, setUp:=Sub(t) MappedFrom(330310, 330311, t))
        Assert.Contains("Item Group 'IG330310' already exists", log)
        ' The refused row must not overwrite the existing description.
        Assert.Equal("Dry", Sql("SELECT GROUP_CONCAT(Description) FROM ItemGroup WHERE ItemGroup = 'IG330310'"))
    End Sub

    <Fact>
    Public Sub AllocationFileAllocatesTheVendorItemToTheStore()
        ' Vendor item VI330200 is seeded so that the allocation row's vendor item code resolves.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33020, 'S33020'); REPLACE INTO Vendor (VendorID, VendorName) VALUES (330200, 'Dairy 330200'); DELETE FROM VendorItem WHERE VendorCode = 'VI330200'; INSERT INTO VendorItem (VendorID, ItemID, VendorCode) VALUES (330200, 330200, 'VI330200'); DELETE FROM Allocation WHERE EntityID = 33020")
        ' A quantity of 12 every 7 across December must be stored as given for store 33020.
        RunTask3(ImportService.ImportType.AllocationImport, "StoreNumber,VendorItemCode,AllocationQuantity,AllocationFrequency,AllocationStart,AllocationEnd" & vbLf & "S33020,VI330200,12,7,2026-12-01,2026-12-31" & vbLf)
        Assert.Equal("VI330200 12 7 2026-12-01 2026-12-31", Sql("SELECT GROUP_CONCAT(VendorItemCode, ' ', AllocationQuantity, ' ', AllocationFrequency, ' ', DATE_FORMAT(AllocationStart, '%Y-%m-%d'), ' ', DATE_FORMAT(AllocationEnd, '%Y-%m-%d')) FROM Allocation WHERE EntityID = 33020"))
    End Sub

    <Fact>
    Public Sub AllocationOfAnUnknownVendorItemIsRefused()
        ' VI330219 is deleted rather than seeded, so the allocation names a vendor item that does
        ' not exist.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33021, 'S33021'); DELETE FROM VendorItem WHERE VendorCode = 'VI330219'; DELETE FROM Allocation WHERE EntityID = 33021")
        Dim log = RunTask3(ImportService.ImportType.AllocationImport, "StoreNumber,VendorItemCode,AllocationQuantity,AllocationFrequency,AllocationStart,AllocationEnd" & vbLf & "S33021,VI330219,12,7,2026-12-01,2026-12-31" & vbLf)
        Assert.Contains("VendorItemCode: VI330219 does not exist.", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM Allocation WHERE EntityID = 33021"))
    End Sub

    ''' <summary>
    ''' Seeds vendor V-{id} and item code {id} on unit EA330, and removes the vendor's store items
    ''' and vendor items so each test starts without them.
    ''' </summary>
    Private Shared Sub SeedVendorAndItem(ByVal id As Long)
        Sql($"REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES ({id}, 'V-{id}', 'Mill {id}'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES ({id}, '{id}', 'EA330'); " &
            $"INSERT INTO UnitOfMeasure (UomName) SELECT 'EA330' FROM DUAL WHERE NOT EXISTS (SELECT 1 FROM UnitOfMeasure WHERE UomName = 'EA330'); DELETE FROM VendorEntityItem WHERE VendorID = {id}; DELETE FROM VendorItem WHERE VendorID = {id}")
    End Sub

    <Fact>
    Public Sub VendorItemFileAddsTheVendorsCodeAndPriceForTheItem()
        SeedVendorAndItem(330220)
        Dim log = RunTask3(ImportService.ImportType.VendorItem, "VendorCode,ItemCode,VendorItemCode,VendorDescription,PurchaseUnit,VendorPrice" & vbLf & "V-330220,330220,VI330220,Flour 25kg,EA330,12.50" & vbLf)
        ' Purchase unit EA330 is stored as a unit id, so the assertion joins UnitOfMeasure to read
        ' the name back; the price of 12.50 shows as 12.5000.
        Assert.Equal("330220 VI330220 Flour 25kg EA330 12.5000", Sql("SELECT GROUP_CONCAT(v.ItemID, ' ', v.VendorCode, ' ', v.VendorDescription, ' ', u.UomName, ' ', v.VendorPrice) FROM VendorItem v JOIN UnitOfMeasure u ON u.UnitOfMeasureID = v.PurchaseUnitID WHERE v.VendorID = 330220"))
        ' The log must report the insert with the new VendorItemID, which is read back from the
        ' table after the run.
        Assert.Contains($"Vendor Item Inserted: (VendorItemID:{Sql("SELECT VendorItemID FROM VendorItem WHERE VendorID = 330220")})", log)
    End Sub

    <Fact>
    Public Sub VendorItemWithAnUnknownPurchaseUnitIsRefused()
        SeedVendorAndItem(330221)
        ' BAG330 is not a unit, so the vendor item must be refused and none stored.
        Dim log = RunTask3(ImportService.ImportType.VendorItem, "VendorCode,ItemCode,VendorItemCode,VendorDescription,PurchaseUnit,VendorPrice" & vbLf & "V-330221,330221,VI330221,Flour,BAG330,12.50" & vbLf)
        Assert.Contains("PurchaseUnit 'BAG330' does not exist.", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM VendorItem WHERE VendorID = 330221"))
    End Sub

    <Fact>
    Public Sub VendorEntityItemFileAddsTheStoresVendorItem()
        SeedVendorAndItem(330230)
        ' The vendor item is seeded at 12.5, and the store row must take the file's 11.75 as its
        ' purchase price.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33023, 'S33023'); INSERT INTO VendorItem (VendorID, ItemID, VendorCode, PurchaseUnit, VendorPrice) VALUES (330230, 330230, 'VI330230', 'EA330', 12.5)")
        RunTask3(ImportService.ImportType.VendorEntityItem, "VendorCode,VendorItemCode,ItemCode,StoreNumber,PurchaseUnit,VendorDescription,VendorPrice" & vbLf & "V-330230,VI330230,330230,S33023,EA330,Flour 25kg,11.75" & vbLf)
        Assert.Equal("330230 VI330230 EA330 11.7500", Sql("SELECT GROUP_CONCAT(ItemID, ' ', VendorCode, ' ', PurchaseUnit, ' ', PurchasePrice) FROM VendorEntityItem WHERE VendorID = 330230 AND EntityID = 33023"))
    End Sub

    <Fact>
    Public Sub VendorEntityItemOfACodeTheVendorDoesNotListIsRefused()
        ' SeedVendorAndItem has removed every vendor item of 330231, so VI330231 is unknown to the
        ' vendor.
        SeedVendorAndItem(330231)
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33023, 'S33023')")
        Dim log = RunTask3(ImportService.ImportType.VendorEntityItem, "VendorCode,VendorItemCode,ItemCode,StoreNumber,PurchaseUnit,VendorPrice" & vbLf & "V-330231,VI330231,330231,S33023,EA330,11.75" & vbLf)
        Assert.Contains("Vendor Item Code VI330231 does not exist in Vendor Item", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM VendorEntityItem WHERE VendorID = 330231"))
    End Sub

    <Fact>
    Public Sub ExternalItemSummaryFileStoresTheMappedItemsDay()
        ' Source item '77' of source 330400 and import entity 330401 is mapped to item 330400.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33040, 'S33040'); DELETE FROM ExternalItemSummary WHERE EntityID = 33040; DELETE FROM ImportMapSourceItem WHERE ImportMapSourceID = 330400; " &
            "INSERT INTO ImportMapSourceItem (ImportMapSourceID, ImportEntityID, SourceItemID, ItemID) VALUES (330400, 330401, '77', 330400)")
        ' ImportMapItem is switched on with the same source pair, so ExternalLinkID 77 must
        ' resolve through that mapping to item 330400.
        RunTask3(ImportService.ImportType.ExternalItemSummary, "StoreNumber,BusinessDay,ExternalLinkID,UnitType,BeginQuantity,EndQuantity,ActualCost" & vbLf & "S33040,2026-12-14,77,EA,10,4,12.50" & vbLf,
                 setUp:=Sub(t)
                            MappedFrom(330400, 330401, t)
                            t.ImportMapItem = True
                        End Sub)
        Assert.Equal("330400 2026-12-14 EA 10.0000 4.0000 12.5000", Sql("SELECT GROUP_CONCAT(ItemID, ' ', DATE_FORMAT(BusinessDay, '%Y-%m-%d'), ' ', UnitType, ' ', BeginQuantity, ' ', EndQuantity, ' ', ActualCost) FROM ExternalItemSummary WHERE EntityID = 33040"))
    End Sub

    <Fact>
    Public Sub ExternalItemSummaryOfAnUnmappedItemIsRefused()
        ' The mapping for source 330410 is cleared, so item 78 has no mapping.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33041, 'S33041'); DELETE FROM ExternalItemSummary WHERE EntityID = 33041; DELETE FROM ImportMapSourceItem WHERE ImportMapSourceID = 330410")
        Dim log = RunTask3(ImportService.ImportType.ExternalItemSummary, "StoreNumber,BusinessDay,ExternalLinkID,UnitType,EndQuantity" & vbLf & "S33041,2026-12-14,78,EA,4" & vbLf,
                           setUp:=Sub(t)
                                      MappedFrom(330410, 330411, t)
                                      t.ImportMapItem = True
                                  End Sub)
        Assert.Contains("Item 78 is not mapped", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM ExternalItemSummary WHERE EntityID = 33041"))
    End Sub

    <Fact>
    Public Sub ItemTransferFileRecordsTheReceivedTransferToTheOtherStore()
        ' Transfers from store 33050 are deleted along with their detail lines, so the assertion
        ' sees only this run's transfer.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33050, 'S33050'), (33051, 'S33051'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (330500, 'II330500', 'EA'); " &
            "DELETE d FROM TransactionTransferDetail d JOIN TransactionTransfer t ON t.TransactionTransferID = d.TransactionTransferID WHERE t.FromEntityID = 33050; DELETE FROM TransactionTransfer WHERE FromEntityID = 33050")
        ' An Out row at S33050 naming S33051 as the transfer store must be saved as a transfer
        ' from 33050 to 33051, with the reason as its comment and a quantity of 3.
        RunTask3(ImportService.ImportType.ItemTransfer, "StoreNumber,BusinessDay,TransferStore,Action,ItemCode,Quantity,Unit,User,Reason,TotalCost" & vbLf & "S33050,2026-12-14,S33051,Out,II330500,3,EA,ann,Short,7.50" & vbLf,
                 setUp:=Sub(t) MappedFrom(330500, 330501, t))
        Assert.Equal("33051 Short 330500 3", Sql("SELECT GROUP_CONCAT(t.ToEntityID, ' ', t.Comment, ' ', d.ItemID, ' ', ROUND(d.TransferQty)) FROM TransactionTransfer t JOIN TransactionTransferDetail d ON d.TransactionTransferID = t.TransactionTransferID WHERE t.FromEntityID = 33050"))
    End Sub

    <Fact>
    Public Sub TransfersXmlFilePostsTheTransferOutAndInAndTheSameTransferAgainIsRefused()
        ' The sending store gets an EntityItem row and the item's InventoryTransaction rows are
        ' removed, so the on-hand figures below come from this transfer alone.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (39010, 'S39010'), (39011, 'S39011'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (39100, 'II39100', 'EA'); " &
            "DELETE FROM EntityItem WHERE ItemID = 39100; INSERT INTO EntityItem (EntityID, ItemID, InventoryUnit) VALUES (39010, 39100, 'EA'); DELETE FROM InventoryTransaction WHERE ItemID = 39100; " &
            "DELETE d FROM TransactionTransferDetail d JOIN TransactionTransfer t ON t.TransactionTransferID = d.TransactionTransferID WHERE t.FromEntityID = 39010; DELETE FROM TransactionTransfer WHERE FromEntityID = 39010")
        ' The file holds one transfer of 3 units of II39100 at a unit cost of 2.5 from S39010 to
        ' S39011, with send and receive times.
        Dim file = "<MxDataImport><Transfer><FromStoreNumber>S39010</FromStoreNumber><ToStoreNumber>S39011</ToStoreNumber><TransferDate>2026-12-14T10:00:00</TransferDate><ReceivedDate>2026-12-14T12:00:00</ReceivedDate>" &
            "<Comment>Short</Comment><Items><Item><ItemCode>II39100</ItemCode><InventoryUnitQty>3</InventoryUnitQty><UnitCost>2.5</UnitCost></Item></Items></Transfer></MxDataImport>"
        ' The XML transfer file runs as task 39000 under a .xml name rather than import.csv.
        RunImportTask(39000, "Import 39000", ImportService.ImportType.Transfers, file, "transfers.xml")
        ' MAX picks the newest transfer between the two stores that carries this comment.
        Dim line = GeneralTransactionService.GetTransferDetailByTransferID(CLng(Sql("SELECT MAX(TransactionTransferID) FROM TransactionTransfer WHERE FromEntityID = 39010 AND ToEntityID = 39011 AND Comment = 'Short'"))).Tables(0).Rows(0)
        ' The line's cost is quantity times unit cost, 3 × 2.5 = 7.5.
        Assert.Equal({"II39100", "3", "7.5"}, {CStr(line("ItemCode")), CStr(line("TransferQty")), CDec(line("TransferCost")).ToString("0.##")})
        ' The sending store must be down 3 and the receiving store up 3.
        Assert.Equal({-3.0, 3.0}, {ItemQtyService.GetItemOnHandQty(39010, 39100), ItemQtyService.GetItemOnHandQty(39011, 39100)})
        ' Running the same file again must be refused as a duplicate, which leaves a single
        ' transfer from S39010.
        Assert.Contains("The Transfer already exists from store S39010", RunImportTask(39000, "Import 39000", ImportService.ImportType.Transfers, file, "transfers.xml"))
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM TransactionTransfer WHERE FromEntityID = 39010"))
    End Sub

    ' Seeded ids of the tests below: 41000-41999.
    <Fact>
    Public Sub ForecastCannibalisationFileHandsTheImpactOnToBeSavedAgainstItsPromotion()
        ' Sales item SI41010 and promotion Promo 41010 share id 41010, so both must resolve to
        ' that number; their earlier impact rows are cleared.
        Sql("DELETE FROM SalesItem WHERE SalesItemID = 41010; INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (41010, 'SI41010', 'Fries'); DELETE FROM ForecastingIntroduceItemImpact WHERE SalesItemID = 41010; " &
            "DELETE FROM ForecastingIntroduceItem WHERE ForecastingIntroduceItemID = 41010; INSERT INTO ForecastingIntroduceItem (ForecastingIntroduceItemID, Name) VALUES (41010, 'Promo 41010')")
        Dim message As ForecastAdjustmentMessage
        ' The queue is opened before the import runs and is held until the wanted message has been
        ' read.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.ForecastAdjustment)}-1")
            ' Row 2 names SI41999, which does not exist, so only row 1 is handed on.
            Dim log = RunImportTask(41010, "Import 41010", ImportService.ImportType.ForecastCannibalisation, "PromotionName,CannibalisedSalesItem,AdjustmentPercentage,MirrorStartDate,MirrorEndDate" & vbLf &
                                    "Promo 41010,SI41010,12.5,2026-12-07,2026-12-13" & vbLf & "Promo 41010,SI41999,5,2026-12-07,2026-12-13" & vbLf)
            Assert.Contains("Import Record #2: Sales item 'SI41999' does not exist", log)
            Do ' the messages that other jobs queued come first
                ' Each read waits up to 10 seconds, and its body is read with an XML formatter for
                ' ForecastAdjustmentMessage.
                Dim received = queue.Receive(TimeSpan.FromSeconds(10))
                received.Formatter = New Messaging.XmlMessageFormatter({GetType(ForecastAdjustmentMessage)})
                message = If(received.Label = "AutoGenerated", TryCast(received.Body, ForecastAdjustmentMessage), Nothing)
            Loop Until message IsNot Nothing AndAlso message.Action = ForecastMessage.ForecastAction.InsertIntroduceItemImpactFromImport
        End Using
        ' The test performs the message's action itself, and that writes the impact row checked
        ' below.
        Assert.Equal(ActionResult.Succeeded, message.PerformAction(Nothing, Nothing))
        Dim record = message.ForecastCannibalisationImport
        ' AdjustmentPercentage 12.5 is carried as the fraction 12.5 / 100 = 0.125, together with
        ' the mirror start of 2026-12-07.
        Assert.Equal("Promo 41010 41010 0.125 2026-12-07", $"{record.PromotionName} {record.CannibalisedSalesItemID} {record.ActualAdjustmentPercentage} {record.ActualMirrorStartDate:yyyy-MM-dd}")
        ' The saved impact row must hold promotion 41010, sales item 41010, impact 0.1250 and the
        ' mirror week from 2026-12-07 to 2026-12-13.
        Assert.Equal("41010 41010 0.1250 2026-12-07 2026-12-13", Sql("SELECT GROUP_CONCAT(ForecastingIntroduceItemID, ' ', SalesItemID, ' ', Impact, ' ', DATE_FORMAT(StartDate, '%Y-%m-%d'), ' ', DATE_FORMAT(EndDate, '%Y-%m-%d')) FROM ForecastingIntroduceItemImpact WHERE SalesItemID = 41010"))
    End Sub

End Class
