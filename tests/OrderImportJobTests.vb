Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' Order, credit and employee file imports as the task server runs them (see FileImportJobTests).
' Seeded rows use entity ids 360-379, other ids 3500-3999.
Public Class OrderImportJobTests

    ''' <summary>
    ''' Runs the import as task 3500 with the given file text and returns the task's output. Tests
    ''' search that text for refusal messages.
    ''' </summary>
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String) As String
        Return RunImportTask(3500, "Order import 3500", importType, fileText)
    End Function

    ''' <summary>
    ''' A receipt line is matched to the order by PurchaseOrderNumber and ItemCode.
    ''' </summary>
    <Fact>
    Public Sub ReceiptAdviceFileReceivesTheOrdersLine()
        Sql("DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 3500; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 3500; REPLACE INTO Vendor (VendorID, VendorName) VALUES (3500, 'Dairy 3500'); " &
            "REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (3500, 'OI3500', 'EA'); INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus) VALUES (3500, 360, '3500', '2026-12-14', '2026-12-14', 'Open'); " &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, fOrdered_qty) VALUES (3500, 3500, 'OI3500', 5)")
        ' The CSV has a header row and vbLf line endings, and one line per received item.
        RunTask(ImportService.ImportType.ReceiptAdviceImport, "PurchaseOrderNumber,ItemCode,ReceivedQuantity,ReceivedPrice,LotNumber" & vbLf & "3500,OI3500,4,2.50,L1" & vbLf)
        ' Ordered 5 and received 4 leaves a backorder of 1. The price 2.50 and lot L1 are written
        ' onto the same detail line, and the columns show four decimals.
        Assert.Equal("4.0000 2.5000 1.0000 L1", Sql("SELECT CONCAT(fShipped_qty, ' ', mUnitPrice_amt, ' ', fBackorder_qty, ' ', LotNumber) FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 3500"))
    End Sub

    ''' <summary>
    ''' Lines are placed on the store's held order for the vendor, found by StoreNumber and
    ''' VendorCode. The vendor item code resolves through VendorEntityItem to the store's item.
    ''' </summary>
    <Fact>
    Public Sub PurchaseOrderFileOrdersItsLinesOnTheStoresHeldOrderForTheVendor()
        Sql("DELETE d FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num WHERE o.EntityID = 361; DELETE FROM TransactionSupplyOrder WHERE EntityID = 361; " &
            "REPLACE INTO Entity (EntityID, StoreNumber) VALUES (361, 'S361'); REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES (3510, 'V-3510', 'Bakery 3510'); REPLACE INTO Item (ItemID, ItemCode, Description, InventoryUnit) VALUES (3510, 'OI3510', 'Rolls', 'EA'); " &
            "DELETE FROM VendorEntityItem WHERE VendorEntityItemID = 3510; INSERT INTO VendorEntityItem (VendorEntityItemID, VendorID, EntityID, ItemID, VendorCode, PurchaseUnit, PurchasePrice) VALUES (3510, 3510, 361, 3510, 'VI3510', 'EA', 2)")
        ' Both file lines name the same store, vendor, date and item, so they merge into one
        ' detail line: 2 + 3 = 5 at price 2 gives an extended amount of 10.
        RunTask(ImportService.ImportType.PurchaseOrder, "StoreNumber,VendorCode,DeliveryDate,VendorItemCode,Quantity" & vbLf & "S361,V-3510,2026-12-20,VI3510,2" & vbLf & "S361,V-3510,2026-12-20,VI3510,3" & vbLf)
        ' The order status is Hold, and sVendor_cd holds the VendorID 3510 rather than the code
        ' V-3510. GROUP_CONCAT returning one entry shows only one order and one line exist.
        Assert.Equal("Hold 3510 VI3510 Rolls 5.0000 10.0000", Sql("SELECT GROUP_CONCAT(o.sStatus, ' ', o.sVendor_cd, ' ', d.sItem_cd, ' ', d.sDescription, ' ', d.fOrdered_qty, ' ', d.mSellUnitExtended_amt) FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.EntityID = 361"))
    End Sub

    ''' <summary>
    ''' The order is already Received. Importing the same credit-note file twice must leave exactly
    ''' one credit note.
    ''' </summary>
    <Fact>
    Public Sub CreditNoteFileRaisesOneCreditNoteOnAReceivedOrder()
        Sql("DELETE FROM TransactionSupplyOrderCreditNote WHERE iTransaction_num = 3520; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num = 3520; REPLACE INTO Vendor (VendorID, VendorName) VALUES (3500, 'Dairy 3500'); " &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus) VALUES (3520, 362, '3500', '2026-12-14', '2026-12-14', 'Received')")
        Dim file = "PurchaseOrderNumber,Reason" & vbLf & "3520,Damaged" & vbLf
        RunTask(ImportService.ImportType.CreditNote, file)
        ' The second run is refused with a message in the task output, and GROUP_CONCAT then shows
        ' the single reason "Damaged".
        Assert.Contains("already has a credit note", RunTask(ImportService.ImportType.CreditNote, file))
        Assert.Equal("Damaged", Sql("SELECT GROUP_CONCAT(Reason) FROM TransactionSupplyOrderCreditNote WHERE iTransaction_num = 3520"))
    End Sub

    ''' <summary>
    ''' StoreNumber S370 resolves to entity 370 and the PrimaryJob name to JobID 3600. The new user
    ''' gets a default EntityUser row and a primary EmployeeJob with the pay rate.
    ''' </summary>
    <Fact>
    Public Sub EmployeeFileAddsTheEmployeeAtTheStoreWithTheirPrimaryJob()
        Sql("DELETE j FROM EmployeeJob j JOIN Users u ON u.EmployeeID = j.EmployeeID WHERE u.EmployeeNumber = 'E3600'; DELETE e FROM EntityUser e JOIN Users u ON u.UserID = e.UserID WHERE u.EmployeeNumber = 'E3600'; " &
            "DELETE FROM Users WHERE EmployeeNumber = 'E3600' OR UserName = 'oi3600'; REPLACE INTO Entity (EntityID, StoreNumber) VALUES (370, 'S370'); REPLACE INTO Job (JobID, Name) VALUES (3600, 'Cook 3600')")
        ' The file adds a user named oi3600 with the primary pay rate 12.50.
        RunTask(ImportService.ImportType.Employees, "EmployeeNumber,StoreNumber,FirstName,LastName,PrimaryJob,PrimaryPayRate,UserName" & vbLf & "E3600,S370,Ann,Lee,Cook 3600,12.50,oi3600" & vbLf)
        Assert.Equal("oi3600 Ann Lee 370 3600 12.5000", Sql("SELECT CONCAT(u.UserName, ' ', u.FirstName, ' ', u.LastName, ' ', e.EntityID, ' ', j.JobID, ' ', j.PayRate) FROM Users u JOIN EntityUser e ON e.UserID = u.UserID AND e.IsDefault " &
            "JOIN EmployeeJob j ON j.EmployeeID = u.EmployeeID AND j.IsPrimary WHERE u.EmployeeNumber = 'E3600'"))
    End Sub

    ''' <summary>
    ''' The employee is matched by EmployeeNumber. The row keeps its UserID 3610 and UserName, which
    ''' the file does not give, and only LastName changes.
    ''' </summary>
    <Fact>
    Public Sub EmployeeFileUpdatesTheEmployeeWithItsNumberInsteadOfAddingAnother()
        Sql("DELETE FROM EntityUser WHERE UserID = 3610; DELETE FROM Users WHERE EmployeeNumber = 'E3610'; REPLACE INTO Entity (EntityID, StoreNumber) VALUES (371, 'S371'); " &
            "INSERT INTO Users (UserID, UserName, FirstName, LastName, EntityID, EmployeeID, EmployeeNumber) VALUES (3610, 'oi3610', 'Bo', 'Old', 371, 3610, 'E3610'); INSERT INTO EntityUser (EntityID, UserID, IsDefault) VALUES (371, 3610, 1)")
        RunTask(ImportService.ImportType.Employees, "EmployeeNumber,StoreNumber,FirstName,LastName" & vbLf & "E3610,S371,Bo,New" & vbLf)
        Assert.Equal("3610 oi3610 Bo New", Sql("SELECT GROUP_CONCAT(UserID, ' ', UserName, ' ', FirstName, ' ', LastName) FROM Users WHERE EmployeeNumber = 'E3610'"))
    End Sub

End Class
