Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' Data import tasks as the task server runs them: the task's file, found in its source folder, read by the
' source provider and mapped, validated and imported by the classes DataImportClassSet chooses for the
' import type. Seeded rows use entity ids 350-399, other ids 3000-3499.
Public Class FileImportJobTests

    ''' <summary>
    ''' Runs seeded import task 3000 on one file of the given type. It returns the task's log text,
    ''' which the tests search for messages.
    ''' </summary>
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv") As String
        Return RunImportTask(3000, "File import 3000", importType, fileText, fileName)
    End Function

    <Fact>
    Public Sub VendorFileAddsItsVendors()
        ' Removes vendors from earlier runs, so the two names below can only come from this file.
        Sql("DELETE FROM Vendor WHERE VendorCode IN ('V-3000', 'V-3001')")
        ' A CSV with a header row and lines ending in vbLf; each data line becomes one vendor.
        RunTask(ImportService.ImportType.Vendor, "VendorCode,VendorName,OrdersEmail" & vbLf & "V-3000,Dairy 3000,a@dairy.example" & vbLf & "V-3001,Bakery 3001,b@bakery.example" & vbLf)
        Assert.Equal("Bakery 3001,Dairy 3000", Sql("SELECT GROUP_CONCAT(VendorName ORDER BY VendorName) FROM Vendor WHERE VendorCode IN ('V-3000', 'V-3001')"))
    End Sub

    <Fact>
    Public Sub DepartmentFileAddsANewCodeAndUpdatesAKnownOne()
        ' FI3010 already exists as 'Old' with sort code 1, while FI3011 does not.
        Sql("DELETE FROM SalesItemDept WHERE SalesItemDept IN ('FI3010', 'FI3011'); INSERT INTO SalesItemDept (SalesItemDept, Description, SortCode) VALUES ('FI3010', 'Old', 1)")
        RunTask(ImportService.ImportType.SalesItemDepartment, "SalesItemDeptCode,Description,SortCode,Status" & vbLf & "FI3010,Drinks 3010,5,A" & vbLf & "FI3011,,6,N" & vbLf)
        ' FI3010 is updated to Drinks 3010 with sort 5, and its Status A is stored as 1. The new
        ' FI3011 has an empty description, so it takes its code as description, and its Status N
        ' is stored as 0.
        Assert.Equal("FI3010 Drinks 3010 5 1,FI3011 FI3011 6 0", Sql("SELECT GROUP_CONCAT(SalesItemDept, ' ', Description, ' ', SortCode, ' ', Status ORDER BY SalesItemDept) FROM SalesItemDept WHERE SalesItemDept IN ('FI3010', 'FI3011')"))
    End Sub

    <Fact>
    Public Sub SalesItemMasterFileFilesItemsUnderTheGroupDepartmentAndCategoryItNames()
        ' Seeds a group, a department and a category under that department, all with id 3020. The
        ' file names the group and department but no category.
        Sql("DELETE FROM SalesItem WHERE ItemCode = 'FI3020'; DELETE FROM SalesItemDept WHERE SalesItemDeptID = 3020; DELETE FROM SalesItemGroup WHERE SalesItemGroupID = 3020; DELETE FROM ItemSalesCategory WHERE ItemSalesCategoryID = 3020; " &
            "INSERT INTO SalesItemDept (SalesItemDeptID, SalesItemDept, SortCode) VALUES (3020, 'Drinks 3020', 1); INSERT INTO SalesItemGroup (SalesItemGroupID, SalesItemGroup) VALUES (3020, 'Cafe 3020'); " &
            "INSERT INTO ItemSalesCategory (ItemSalesCategoryID, ItemSalesCategory, SalesItemDeptID) VALUES (3020, 'Drinks 3020 - N/A', 3020)")
        RunTask(ImportService.ImportType.SalesItemMaster, "ItemCode,Description,GroupName,DepartmentName,UnitSellingPrice" & vbLf & "FI3020,Latte,Cafe 3020,Drinks 3020,3.20" & vbLf)
        ' The item gets group 3020, department 3020 and category 3020, the category seeded under
        ' that department. The price 3.20 is stored as 3.2000.
        Assert.Equal("Latte 3020 3020 3020 3.2000", Sql("SELECT CONCAT(Description, ' ', GroupID, ' ', SalesItemDeptID, ' ', SalesCategoryID, ' ', SalesUnitPrice) FROM SalesItem WHERE ItemCode = 'FI3020'"))
    End Sub

    <Fact>
    Public Sub TimePunchFileOpensAndClosesTheShiftOfTheStoresEmployee()
        ' Entity 350 has store number S350, and employee E3040 works there. Old shifts and breaks
        ' of that employee are removed first.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (350, 'S350'); REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (3040, 'fi3040', 350, 3040, 'E3040'); " &
            "REPLACE INTO Job (JobID, Name) VALUES (3040, 'Grill 3040'); DELETE FROM AttendShiftBreak WHERE EmployeeID = 3040; DELETE FROM AttendShift WHERE EmployeeID = 3040")
        RunTask(ImportService.ImportType.TimePunchImport, "StoreNumber,EmployeeNumber,PunchType,Time,LaborDay,JobName" & vbLf &
            "S350,E3040,ClockIn,2026-12-14 08:00,2026-12-14,Grill 3040" & vbLf & "S350,E3040,ClockOut,2026-12-14 16:00,2026-12-14,Grill 3040" & vbLf)
        ' The ClockIn and ClockOut punches make one 08:00-16:00 shift at entity 350, with the job
        ' found by JobName.
        Assert.Equal("350 3040 08:00-16:00", Sql("SELECT CONCAT(EntityID, ' ', JobID, ' ', TIME_FORMAT(StartTime, '%H:%i'), '-', TIME_FORMAT(EndTime, '%H:%i')) FROM AttendShift WHERE EmployeeID = 3040"))
        ' A second employee repeats the punches with a JobCode column, 3041, instead of JobName,
        ' and gets the same shift under job 3041.
        Sql("REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (3041, 'fi3041', 350, 3041, 'E3041'); " &
            "REPLACE INTO Job (JobID, Name) VALUES (3041, 'Till 3041'); DELETE FROM AttendShiftBreak WHERE EmployeeID = 3041; DELETE FROM AttendShift WHERE EmployeeID = 3041")
        RunTask(ImportService.ImportType.TimePunchImport, "StoreNumber,EmployeeNumber,PunchType,Time,LaborDay,JobCode" & vbLf &
            "S350,E3041,ClockIn,2026-12-14 08:00,2026-12-14,3041" & vbLf & "S350,E3041,ClockOut,2026-12-14 16:00,2026-12-14,3041" & vbLf)
        Assert.Equal("350 3041 08:00-16:00", Sql("SELECT CONCAT(EntityID, ' ', JobID, ' ', TIME_FORMAT(StartTime, '%H:%i'), '-', TIME_FORMAT(EndTime, '%H:%i')) FROM AttendShift WHERE EmployeeID = 3041"))
    End Sub

    <Fact>
    Public Sub StockCountXmlFileIsEnteredAsAnAppliedCountAtTheStoresDefaultLocationAndPosted()
        ' Entity 351 has one location, 3050 of type SystemDefault, and both items count in unit
        ' U3050. Earlier counts and inventory rows of the entity are removed.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (351, 'S351'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (3050, 'FI3050', 'U3050'), (3051, 'FI3051', 'U3050'); DELETE FROM EntityLocation WHERE EntityID = 351; " &
            "DELETE FROM UnitOfMeasure WHERE UomName = 'U3050'; INSERT INTO UnitOfMeasure (UomName, Description) VALUES ('U3050', 'Each 3050'); DELETE FROM InventoryTransaction WHERE EntityID = 351; " &
            "INSERT INTO EntityLocation (EntityLocationID, EntityID, LocationType) VALUES (3050, 351, 'SystemDefault'); DELETE d FROM TransactionStockCountLocationDetail d JOIN TransactionStockCountLocation l ON l.TransactionStockCountLocationID = d.TransactionStockCountLocationID WHERE l.EntityID = 351; DELETE FROM TransactionStockCountLocation WHERE EntityID = 351")
        ' Calls RunImportTask directly so it can name the file count.xml. The callback sets the
        ' task's AuditLogLevel to Detailed before it runs.
        Dim log = RunImportTask(3000, "File import 3000", ImportService.ImportType.StockCount, "<MxDataImport><StockCount StoreNumber=""S351"" StockCountApplyDateTime=""2026-12-14T22:00:00"" StockCountType=""Daily"">" &
            "<StockCountItem><ItemCode>FI3050</ItemCode><InventoryUnitQty>8</InventoryUnitQty></StockCountItem><StockCountItem><ItemCode>FI3051</ItemCode><InventoryUnitQty>3.5</InventoryUnitQty></StockCountItem></StockCount></MxDataImport>",
            "count.xml", Sub(t) t.AuditLogLevel = ImportService.ImportLoggingLevel.Detailed)
        ' The count is stored as Applied and Daily at default location 3050 with unit U3050, and
        ' item 3050 shows 8 on hand.
        Assert.Equal("Applied Daily 3050 3050 U3050 8", Sql("SELECT CONCAT(l.Status, ' ', l.StockCountType, ' ', d.ItemID, ' ', d.LocationID, ' ', d.StockUnit3, ' ', ROUND(d.StockOnHand3)) FROM TransactionStockCountLocation l JOIN TransactionStockCountLocationDetail d ON d.TransactionStockCountLocationID = l.TransactionStockCountLocationID WHERE l.EntityID = 351 AND d.ItemID = 3050"))
        ' Posting writes inventory rows that sum to each counted quantity: 8 for item 3050 and 3.5
        ' for item 3051.
        Assert.Equal("3050:8,3051:3.5", Sql("SELECT GROUP_CONCAT(ItemID, ':', OnHand ORDER BY ItemID) FROM (SELECT ItemID, SUM(Quantity) AS OnHand FROM InventoryTransaction WHERE EntityID = 351 GROUP BY ItemID) o"))
        Assert.Contains("2 items counted, 0 items skipped", log)
    End Sub

    <Fact>
    Public Sub RecordThatFailsValidationIsNotImportedAndTheAuditSaysWhy()
        Sql("DELETE FROM SalesItem WHERE ItemCode = 'FI3030'")
        ' Nonesuch 3030 is not a valid ProductCostClassificationDescription, so the record fails
        ' validation.
        Dim log = RunTask(ImportService.ImportType.SalesItemMaster, "ItemCode,Description,ProductCostClassificationDescription" & vbLf & "FI3030,Mocha,Nonesuch 3030" & vbLf)
        ' The item is not written, the log gives the reason, and AuditDataImport holds one
        ' matching row.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SalesItem WHERE ItemCode = 'FI3030'"))
        Assert.Contains("'Nonesuch 3030' is not a valid ProductCostClassificationDescription", log)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM AuditDataImport WHERE AuditDetails LIKE '%''Nonesuch 3030'' is not a valid%'"))
    End Sub

End Class
