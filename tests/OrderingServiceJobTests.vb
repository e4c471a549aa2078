Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.Data
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Services.BaseSystem.Queues

' Ordering services that the program resolves through IoC. Seeded rows use entity ids 650-699, others 6500-6999.
Public Class OrderingServiceJobTests

    <Fact>
    Public Sub VendorImportInsertsANewVendorThenUpdatesTheOneWithItsCode()
        ' Deleting by code first means the first import finds no vendor with this code and must
        ' insert one, and each run of the test starts from the same state.
        Sql("DELETE FROM Vendor WHERE VendorCode = 'V-6500'")
        Dim classSet As New DataImportClassSet(ImportService.ImportType.Vendor, Nothing)
        ' Each call builds one record with the same vendor code and phone but the given name and
        ' email, then returns whether the import reported success. Both calls share one class set,
        ' so they use the same provider, map provider and validator.
        Dim import = Function(name As String, email As String) ImportService.ImportRecord(classSet.ImportProvider,
            classSet.ImportMapProvider.CreateRecord(New Hashtable From {{"VendorCode", "V-6500"}, {"VendorName", name}, {"OrdersEmail", email}, {"PhoneNumber", "555-6500"}}),
            New ImportRecordArgs With {.Validator = classSet.Validator}).ImportSuccessfull
        Assert.True(import("Fresh Farms", "orders@freshfarms.example"))
        Assert.Equal("Fresh Farms", VendorService.GetVendorByVendorCode("V-6500").VendorName) ' now cached
        ' A second import with the same vendor code must update the existing row rather than add
        ' another.
        Assert.True(import("Fresh Farms Ltd", "po@freshfarms.example"))
        Assert.Equal("Fresh Farms Ltd", VendorService.GetVendorByVendorCode("V-6500").VendorName)
        ' The single concatenated query proves that only one row remains, that it holds the second
        ' name and email, and that the phone number is unchanged.
        Assert.Equal("1 Fresh Farms Ltd po@freshfarms.example 555-6500", Sql("SELECT CONCAT(COUNT(*), ' ', MAX(VendorName), ' ', MAX(OrdersEmail), ' ', MAX(PhoneNumber)) FROM Vendor WHERE VendorCode = 'V-6500'"))
    End Sub

    <Fact>
    Public Sub ElectronicOrderIsMailedToTheVendorsOrdersEmailAndFailsWithoutOne()
        Dim mails As String = "/tmp/brinofen-services/mail" ' stubs/Smtp's MailDirectory
        ' Emptying the directory first means later file checks see only mail written by this test.
        Array.ForEach(IO.Directory.GetFiles(mails), AddressOf IO.File.Delete)
        ' Vendor 6500 is reset with no orders email. Order 6500 is seeded at entity 650 for vendor
        ' code '6500' with one detail line, and its old detail rows are deleted before the header.
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (6500, 'Fresh Farms'); DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 6500; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 6500; " &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt) VALUES (6500, 650, '6500', '2026-12-14'); INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, fOrdered_qty) VALUES (6500, 6500, 'EGGS', 3)")
        Dim message As New ElectronicOrderMessage(6500, 650, #12/14/2026#)
        ' Without an orders email the action fails and writes no mail file.
        Assert.Equal(ActionResult.Failure, message.PerformAction(Nothing, Nothing))
        Assert.Empty(IO.Directory.GetFiles(mails))
        Sql("UPDATE Vendor SET OrdersEmail = 'orders@freshfarms.example' WHERE VendorID = 6500")
        ' Only Failure is ruled out, so any other result is accepted as success.
        Assert.NotEqual(ActionResult.Failure, message.PerformAction(Nothing, Nothing))
        Dim mail As String = IO.File.ReadAllText(IO.Directory.GetFiles(mails).Single())
        Assert.Contains("orders@freshfarms.example", mail)
        ' The attachment name is built from the seeded numbers.
        Assert.Contains("PurchaseOrder_6500_6500.csv", mail)
    End Sub

End Class
