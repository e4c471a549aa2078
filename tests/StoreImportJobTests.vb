Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' More import types as the task server runs them (see FileImportJobTests): loyalty cards, stock adjustments,
' supplier invoices and the like. Seeded rows use entity ids 33000-33999, other ids 330000-339999.
Public Class StoreImportJobTests

    ''' <summary>
    ''' Every import in this class runs under one task id and name. The type, file text and file
    ''' name are handed to RunImportTask, and the returned log text is what the refusal tests search
    ''' for messages.
    ''' </summary>
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv") As String
        Return RunImportTask(330001, "Import 330001", importType, fileText, fileName)
    End Function

    <Fact>
    Public Sub RegularCardFileAddsALiveCardInItsCurrency()
        ' The currency is seeded with a known id, so the card's CurrencyID can be checked against
        ' the code the file gives.
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'RC330600'; DELETE FROM Currency WHERE CurrencyCode = 'QZX'; INSERT INTO Currency (CurrencyID, CurrencyCode) VALUES (330600, 'QZX')")
        RunTask(ImportService.ImportType.RegularCard, "CardNumber,PINCode,CurrencyCode" & vbLf & "RC330600,4321,QZX" & vbLf)
        Dim card = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("RC330600")
        ' The imported card is expected to be Live, to keep the PIN from the file and to carry the
        ' id of the currency whose code the file named.
        Assert.Equal({"Live", "4321", "330600"}, {card.ActualStatus.ToString(), card.PINCode, CStr(card.CurrencyID)})
    End Sub

    <Fact>
    Public Sub RegularCardWithAnUnknownCurrencyIsRefused()
        Sql("DELETE FROM RewardsCustomerCards WHERE CardNumber = 'RC330601'; DELETE FROM Currency WHERE CurrencyCode = 'QZY'")
        ' Removing the currency first makes its code unknown. The row is refused with a log
        ' message, and no card is created.
        Dim log = RunTask(ImportService.ImportType.RegularCard, "CardNumber,PINCode,CurrencyCode" & vbLf & "RC330601,4321,QZY" & vbLf)
        Assert.Contains("The currency 'QZY' does not exist", log)
        Assert.Null(RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("RC330601"))
    End Sub

    <Fact>
    Public Sub InventoryAdjustmentFileRecordsTheStoresAdjustment()
        ' The Waste reason list is replaced with two reasons, so the file's second row, whose
        ' reason is not in that list, is invalid.
        Sql($"REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33061, 'S33061'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (330610, 'II330610', 'EA'); DELETE FROM TransactionStockAdjust WHERE EntityID = 33061;" &
            $"DELETE FROM DropDownList WHERE ListID = {CLng(DropDownListService.ListType.Reason_Waste)}; INSERT INTO DropDownList (ListID, ListItem) VALUES ({CLng(DropDownListService.ListType.Reason_Waste)}, 'Dropped'), ({CLng(DropDownListService.ListType.Reason_Waste)}, 'Burnt')")
        ' The file holds one valid and one invalid row for the same store and item.
        Dim log = RunTask(ImportService.ImportType.InventoryAdjustments, "StoreNumber,ItemCode,AdjustmentDate,AdjustmentType,Reason,Quantity,Unit" & vbLf & "S33061,II330610,2026-12-14,Waste,Dropped,2,EA" & vbLf & "S33061,II330610,2026-12-14,Waste,Stolen,3,EA" & vbLf)
        Assert.Contains("'Stolen' is not a valid reason for a(n) 'Waste' adjustment", log)
        ' Only the valid row is stored, so one bad row does not stop the rest of the file from
        ' importing.
        Assert.Equal("330610 Waste Dropped 2 EA 2026-12-14", Sql("SELECT GROUP_CONCAT(ItemID, ' ', AdjustType, ' ', Reason, ' ', StockAdjust_qty, ' ', StockUnit1, ' ', DATE_FORMAT(ApplyDate, '%Y-%m-%d')) FROM TransactionStockAdjust WHERE EntityID = 33061"))
    End Sub

    <Fact>
    Public Sub SupplierInvoiceFileStoresTheInvoiceForTheStoreAndVendor()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33062, 'S33062'); REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES (330620, 'V-330620', 'Dairy 330620'); DELETE FROM InvoiceReconciliation WHERE EntityID = 33062")
        RunTask(ImportService.ImportType.InvoiceRecon, "VendorCode,StoreNumber,InvoiceDate,InvoiceNumber,OrderNumber,TotalAmountNet,TotalAmountTax,TotalAmountGross" & vbLf & "V-330620,S33062,2026-12-14,INV330620,330621,100.00,10.00,110.00" & vbLf)
        ' The vendor code in the file is resolved to the seeded VendorID, and the gross amount is
        ' read back with four decimal places.
        Assert.Equal("330620 INV330620 110.0000", Sql("SELECT GROUP_CONCAT(VendorID, ' ', InvoiceNumber, ' ', TotalAmountGross) FROM InvoiceReconciliation WHERE EntityID = 33062"))
    End Sub

    <Fact>
    Public Sub SupplierInvoiceOfAnUnknownVendorIsRefused()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33063, 'S33063'); DELETE FROM Vendor WHERE VendorCode = 'V-330639'; DELETE FROM InvoiceReconciliation WHERE EntityID = 33063")
        Dim log = RunTask(ImportService.ImportType.InvoiceRecon, "VendorCode,StoreNumber,InvoiceDate,InvoiceNumber,OrderNumber,TotalAmountNet,TotalAmountTax,TotalAmountGross" & vbLf & "V-330639,S33063,2026-12-14,INV330630,330631,100.00,10.00,110.00" & vbLf)
        ' The unknown vendor code is named in the log, and no invoice row is written for the
        ' store.
        Assert.Contains("VendorCode V-330639 does not exist", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM InvoiceReconciliation WHERE EntityID = 33063"))
    End Sub

    ' ImportService's task run takes ImportType only, so the overflow type is run as DataImportClassSet sets it up, a record at a time.
    Private Shared Function ImportSecurityGroupRecord(ByVal employeeNumber As String, ByVal group As String, ByVal action As String) As ImportRecordResult
        ' The class set built for the overflow type supplies the map provider, import provider and
        ' validator that the next two lines use.
        Dim classSet As New DataImportClassSet(ImportService.ImportTypeOverflow.EmployeeSecurityGroup, New TaskController())
        ' CreateRecord turns the table of column names and values into a record of that import
        ' type.
        Dim record = classSet.ImportMapProvider.CreateRecord(New Hashtable From {{"EmployeeNumber", employeeNumber}, {"SecurityGroup", group}, {"Action", action}})
        ' ImportRecord runs the single record through the provider with the set's validator, and
        ' its result tells whether the record was imported.
        Return ImportService.ImportRecord(classSet.ImportProvider, record, New Global.Brinofen.BusinessObjects.DataImports.ImportRecordArgs With {.Validator = classSet.Validator})
    End Function

    <Fact>
    Public Sub SecurityGroupRecordAddsTheEmployeeToTheGroup()
        Sql("REPLACE INTO `Group` (GroupID, GroupName) VALUES (330700, 'Import Cashiers 330700'); REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (330700, 'sg330700', 33070, 330700, 'E330700'); DELETE FROM GroupUser WHERE UserID = 330700")
        Assert.True(ImportSecurityGroupRecord("E330700", "Import Cashiers 330700", "Add").ImportSuccessfull)
        ' After the import, the employee is expected to belong to exactly the named group.
        Assert.Equal("330700", Sql("SELECT GROUP_CONCAT(GroupID) FROM GroupUser WHERE UserID = 330700"))
    End Sub

    <Fact>
    Public Sub SecurityGroupRecordOfAnUnknownGroupIsRefused()
        Sql("REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (330701, 'sg330701', 33070, 330701, 'E330701'); DELETE FROM GroupUser WHERE UserID = 330701")
        ' A group name that does not exist makes the record fail, and no GroupUser row is added.
        Assert.False(ImportSecurityGroupRecord("E330701", "Nonesuch 330701", "Add").ImportSuccessfull)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM GroupUser WHERE UserID = 330701"))
        ' 65 is passed as an overflow type for which the class set has no providers, and the
        ' constructor throws NotImplementedException.
        Assert.Throws(Of NotImplementedException)(Function() New DataImportClassSet(CType(65, ImportService.ImportTypeOverflow), New TaskController())) ' an overflow type with no providers
    End Sub

    <Fact>
    Public Sub FormStructureXmlFileStoresTheStoresFormDataForTheDay()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (33080, 'S33080'); DELETE FROM EntityDateFormStructuredData WHERE EntityID = 33080")
        ' The XML file carries the store number, day, extra key and the nested XmlData. The stored
        ' contents are then read back by entity, day and extra key.
        RunTask(ImportService.ImportType.FormStructureData, "<MxDataImport><FormStructureData><StoreNumber>S33080</StoreNumber><DateKey>2026-12-14T00:00:00</DateKey><ExtraKey>Checklist</ExtraKey>" &
            "<XmlData><Checklist><Done>fridge</Done></Checklist></XmlData></FormStructureData></MxDataImport>", "forms.xml")
        Assert.Contains("<Done>fridge</Done>", BaseSystem.Forms.FormService.GetEntityDateFormStructuredData(33080, #12/14/2026#, "Checklist").Contents)
    End Sub

End Class
