Imports Brinofen.BusinessObjects
Imports Brinofen.Data

' More import types as the task server runs them (see ImportJobTests), with the cross-tab and EDI source kinds.
' Seeded ids 43000-43999 (task 43000).
Public Class SourceImportJobTests

    ''' <summary>
    ''' Runs more import types through the same path the task server uses. Each test seeds its rows
    ''' and builds the file text, usually a header line followed by one record per line. It then
    ''' calls RunTask, which passes the text to RunImportTask under task 43000; an optional setUp
    ''' adjusts the DataImportTask before the run. RunTask returns the run's log, and the test
    ''' checks that log or the rows the import wrote. One test instead builds an
    ''' XmlImportSourceProvider directly to check how an XML source is judged on load.
    ''' </summary>
    Private Function RunTask(ByVal importType As ImportService.ImportType, ByVal fileText As String, Optional ByVal fileName As String = "import.csv", Optional ByVal setUp As Action(Of DataImportTask) = Nothing) As String
        Return RunImportTask(43000, "Import 43000", importType, fileText, fileName, setUp)
    End Function

    ' Characteristic id named name, with the values North (id) and South (id + 1).
    Private Shared Sub SeedCharacteristic(ByVal id As Integer, ByVal name As String)
        ' The values are inserted with INSERT, so old values are deleted first so a rerun does not
        ' collide on ids. For id 43000, North is 43000 and South is 43001.
        Sql($"DELETE FROM CharacteristicValue WHERE CharacteristicID = {id}; REPLACE INTO Characteristic (CharacteristicID, Name, CharacteristicType) VALUES ({id}, '{name}', 0); " &
            $"INSERT INTO CharacteristicValue (CharacteristicValueID, CharacteristicID, CharacteristicValue) VALUES ({id}, {id}, 'North'), ({id + 1}, {id}, 'South')")
    End Sub

    <Fact>
    Public Sub EntityCharacteristicFileReplacesTheStoresValue()
        SeedCharacteristic(43000, "Region 43000")
        ' The store starts with South (43001) so the test can show the import replacing it.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43000, 'S43000'); DELETE FROM EntityCharacteristic WHERE EntityID = 43000; INSERT INTO EntityCharacteristic (EntityID, CharacteristicValueID) VALUES (43000, 43001)")
        ' The file names the value in lower case as "north".
        RunTask(ImportService.ImportType.EntityCharacteristic, "StoreNumber,HierarchicalLevel1Name,HierarchicalLevel1Value" & vbLf & "S43000,Region 43000,north" & vbLf)
        ' Only 43000 (North) is left, so the value matched regardless of case and replaced South
        ' rather than being added beside it.
        Assert.Equal({43000}, BaseSystem.Characteristics.CharacteristicService.GetEntityCharacteristicsByCharacteristicId(43000).Where(Function(c) c.EntityID = 43000).Select(Function(c) c.CharacteristicValueID))
    End Sub

    <Fact>
    Public Sub DelimitedFileRunThroughAnXsltLeavesOutItsBlankLine()
        SeedCharacteristic(43100, "Region 43100")
        ' The store starts with no value, so any row found afterwards came from this import.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43100, 'S43100'); DELETE FROM EntityCharacteristic WHERE EntityID = 43100")
        ' The script writes the rows back out as the same columns.
        Dim xslt = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/><xsl:template match=""/root"">StoreNumber,HierarchicalLevel1Name,HierarchicalLevel1Value<xsl:text>&#10;</xsl:text>" &
                   "<xsl:for-each select=""row""><xsl:value-of select=""StoreNumber""/>,<xsl:value-of select=""HierarchicalLevel1Name""/>,<xsl:value-of select=""HierarchicalLevel1Value""/><xsl:text>&#10;</xsl:text></xsl:for-each></xsl:template></xsl:stylesheet>"
        ' The text ends with two line feeds, which leaves a trailing blank line for the import to
        ' skip.
        Dim log = RunTask(ImportService.ImportType.EntityCharacteristic, "StoreNumber,HierarchicalLevel1Name,HierarchicalLevel1Value" & vbLf & "S43100,Region 43100,north" & vbLf & vbLf,
                          setUp:=Sub(t)
                                     t.PreprocessWithXSLT = True : t.AuditLogLevel = ImportService.ImportLoggingLevel.Verbose ' logs each record
                                     ' The stylesheet reads /root/row elements with one child per
                                     ' column, and writes them back out as a header and
                                     ' comma-separated lines.
                                     t.DataImportXSLTList.Add(New DataImportXSLT With {.TaskDataImportXSLTID = 43100, .XSLTScript = xslt})
                                 End Sub)
        ' North of characteristic 43100 has id 43100, so a single row with that id shows the
        ' transformed record was imported once.
        Assert.Equal({43100}, BaseSystem.Characteristics.CharacteristicService.GetEntityCharacteristicsByCharacteristicId(43100).Where(Function(c) c.EntityID = 43100).Select(Function(c) c.CharacteristicValueID))
        Assert.DoesNotContain("Import Record #2", log) ' the blank line is no record
    End Sub

    <Fact>
    Public Sub InventoryItemCharacteristicFileGivesTheItemItsValue()
        SeedCharacteristic(43010, "Shelf 43010")
        Sql("REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (43010, 'II43010', 'EA'); DELETE FROM ItemCharacteristic WHERE ItemID = 43010")
        RunTask(ImportService.ImportType.InventoryItemCharacteristic, "InventoryItemCode,InventoryItemDescription,Attribute1Name,Attribute1Value" & vbLf & "II43010,Flour,Shelf 43010,South" & vbLf)
        ' South of characteristic 43010 is id 43011, and the item is found under that value.
        Assert.Equal({43010L}, ItemService.GetItemsByCharacteristicValueID(43011).Select(Function(i) i.ItemID))
    End Sub

    <Fact>
    Public Sub SalesItemCharacteristicFileGivesTheSalesItemItsValue()
        SeedCharacteristic(43020, "Menu 43020")
        Sql("DELETE FROM SalesItem WHERE SalesItemID = 43020; INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (43020, 'SI43020', 'Pie'); DELETE FROM SalesItemCharacteristic WHERE SalesItemID = 43020")
        RunTask(ImportService.ImportType.SalesItemCharacteristic, "SalesItemCode,SalesItemDescription,HierarchicalLevel1Name,HierarchicalLevel1Value" & vbLf & "SI43020,Pie,Menu 43020,North" & vbLf)
        Dim characteristics = Common.IoC.Resolve(Of Interfaces.ICharacteristicService)()
        ' North (43020) is set on the sales item and South (43021) is not.
        Assert.Equal({True, False}, {characteristics.SalesItemHasCharacteristicValue(43020, 43020), characteristics.SalesItemHasCharacteristicValue(43020, 43021)})
    End Sub

    <Fact>
    Public Sub SalesItemCharacteristicWithAnUnknownValueIsRefused()
        SeedCharacteristic(43030, "Menu 43030")
        Sql("DELETE FROM SalesItem WHERE SalesItemID = 43030; INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (43030, 'SI43030', 'Pie'); DELETE FROM SalesItemCharacteristic WHERE SalesItemID = 43030")
        ' East is neither of the two seeded values.
        Dim log = RunTask(ImportService.ImportType.SalesItemCharacteristic, "SalesItemCode,SalesItemDescription,HierarchicalLevel1Name,HierarchicalLevel1Value" & vbLf & "SI43030,Pie,Menu 43030,East" & vbLf)
        Assert.Contains("'East' is not a value of characteristic 'Menu 43030'", log)
        ' A refused record leaves no row behind.
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SalesItemCharacteristic WHERE SalesItemID = 43030"))
    End Sub

    <Fact>
    Public Sub ScheduledOrderFileSchedulesTheOrderAndRefusesADeliveryBeyondTheStoresAdvanceDays()
        Dim advance = ConfigurationEnum.AdvanceOrderNumberOfDays
        ' The global setting is 0. A template value of 3 is tied to store 43040 through
        ' ConfigurationEntityTemplate, so the store allows deliveries up to three days after the
        ' order.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(advance)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 43040; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 43040; " &
            $"INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (43040, {CInt(advance)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (43040, 43040, '3'); " &
            "INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (43040, 43040); REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43040, 'S43040'); DELETE FROM ActionItem WHERE EntityID = 43040")
        ' The cache is cleared so the run reads the settings just written instead of a cached
        ' value.
        ConfigurationService.ClearConfigurationCache(advance)
        ' The first record's delivery is two days after its order and is accepted. The second's is
        ' seven days after, more than the store's three, so it is refused.
        Dim log = RunTask(ImportService.ImportType.ScheduledOrder, "EntityID,OrderDate,DeliveryDate,SkipDuplicates" & vbLf & "43040,2026-12-14,2026-12-16,N" & vbLf & "43040,2026-12-14,2026-12-21,N" & vbLf)
        Assert.Contains("Import Record #2: The delivery date", log)
        Dim orders = ActionItemService.ListActionItemsByEntity(New ActionItemFilterArguments With {.EntityID = 43040, .ActionTypeID = ActionItem.ActionType.Order})
        ' Only the first order exists, with an offset of 2 days.
        Assert.Equal({2}, orders.Select(Function(o) o.OrderRequiredOffset))
    End Sub

    <Fact>
    Public Sub EnterpriseOrderCrossTabFileOrdersEachStoresQuantityOfEachItem()
        ' Order details are deleted through a join before their headers, so a rerun starts with no
        ' orders for the vendor.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43050, 'S43050'), (43051, 'S43051'); REPLACE INTO Item (ItemID, ItemCode, InventoryUnit) VALUES (43050, 'II43050', 'EA'), (43051, 'II43051', 'EA'); REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES (43050, 'V-43050', 'Mill 43050'); " &
            "DELETE d FROM EnterpriseOrderDetail d JOIN EnterpriseOrder e ON e.EnterpriseOrderID = d.EnterpriseOrderID WHERE e.VendorID = 43050; DELETE FROM EnterpriseOrder WHERE VendorID = 43050")
        ' Each tag line is padded with seven commas to fill eight columns, matching the width of
        ' the data lines below.
        Dim tags = {"{M}VendorCode", "{M}OrderDate", "{M}DeliveryDate", "{M}CutoffTime", "{R}StoreNumber", "{D}Quantity"}.Select(Function(t) t & ",,,,,,,")
        ' The first column holds tags. The {C} lines give item codes and descriptions in columns 7
        ' and 8. The first data line carries the vendor and dates in columns 2 to 5, the store in
        ' 6 and quantities in 7 and 8. The second data line leaves those header columns blank and
        ' gives only a store and its quantities.
        RunTask(ImportService.ImportType.EnterpriseOrder, String.Join(vbLf, tags) & vbLf & "{C}ItemCode,,,,,,II43050,II43051" & vbLf & "{C}ItemDescription,,,,,,Flour,Sugar" & vbLf &
                 ",V-43050,2026-12-14 10:30,2026-12-16,2026-12-15 14:00,S43050,4,1" & vbLf & ",,,,,S43051,2,0" & vbLf, setUp:=Sub(t) t.ImportSourceType = ImportService.ImportSourceType.DelimitedCrossTab)
        ' Every store and item pair gets a detail row, including the 0 quantity. The second store
        ' is ordered under the same vendor and delivery date as the first. CAST AS SIGNED drops
        ' the quantity's decimals so the text compares exactly.
        Assert.Equal("43050/43050=4 43050/43051=1 43051/43050=2 43051/43051=0", Sql("SELECT GROUP_CONCAT(d.EntityID, '/', d.ItemID, '=', CAST(d.Quantity AS SIGNED) ORDER BY d.EntityID, d.ItemID SEPARATOR ' ') " &
            "FROM EnterpriseOrder e JOIN EnterpriseOrderDetail d ON d.EnterpriseOrderID = e.EnterpriseOrderID WHERE e.VendorID = 43050 AND e.DeliveryDate = '2026-12-16'"))
    End Sub

    <Fact>
    Public Sub LoyaltyEmployeeFileSetsTheLeaversCardInactiveWithTheComment()
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43060, 'S43060'); REPLACE INTO Users (UserID, UserName, EntityID, EmployeeID, EmployeeNumber) VALUES (43060, 'ij43060', 43060, 43060, 'E43060'); " &
            "DELETE FROM RewardsCustomerCards WHERE CardNumber = 'LE43060'; INSERT INTO RewardsCustomerCards (CardNumber, CustomerInformationID, ActualStatus, ActualStatusReason) VALUES ('LE43060', 43060, 0, 1)")
        ' The card is matched by number and the employee by EmployeeNumber; # in the comment
        ' stands for a line break.
        RunTask(ImportService.ImportType.LoyaltyEmployee, "CardNumber,EmployeeNumber,EmploymentStatus,CardComment" & vbLf & "LE43060,E43060,Left,Left#in May" & vbLf)
        Dim card = RewardsCustomerCardsService.GetRewardsCustomerCardsByCardNumber("LE43060")
        ' Leaving sets the card Inactive with reason NO_LONGER_EMPLOYED, and the # is stored as a
        ' CR LF pair.
        Assert.Equal({"Inactive", "NO_LONGER_EMPLOYED", "Left" & vbCrLf & "in May"}, {card.ActualStatus.ToString(), card.ActualStatusReason.ToString(), card.Comment})
    End Sub

    <Fact>
    Public Sub CustomerSalesItemXmlFileAddsTheItemUnderItsMappedGroupDepartmentAndCategoryAndMapsItsSourceId()
        ' Under source 43070 and import entity 43071, the source group 71, department 72 and
        ' category 73 map to 43071, 43072 and 43073.
        Sql("REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43070, 'S43070'); DELETE FROM SalesItem WHERE ItemCode = 'SI43070'; DELETE FROM ImportMapSourceSalesItem WHERE ImportMapSourceID = 43070; " &
            "REPLACE INTO ImportMapSourceSalesItemGroup (ImportMapSourceID, ImportEntityID, SourceGroupID, SalesItemGroupID) VALUES (43070, 43071, '71', 43071); " &
            "REPLACE INTO ImportMapSourceSalesItemDepartment (ImportMapSourceID, ImportEntityID, SourceDepartmentID, SalesItemDeptID) VALUES (43070, 43071, '72', 43072); " &
            "REPLACE INTO ImportMapSourceSalesItemCategory (ImportMapSourceID, ImportEntityID, SourceCategoryID, ItemSalesCategoryID) VALUES (43070, 43071, '73', 43073)")
        RunTask(ImportService.ImportType.Customer_SalesItem, "<MxDataImport><SalesItem StoreNumber=""S43070"" Name=""SI43070"" Description=""Latte"" SalesPrice=""3.20"" ExternalID=""70"" ExternalGroupID=""71"" ExternalDepartmentID=""72"" ExternalCategoryID=""73"" /></MxDataImport>", "import.xml",
                 Sub(t)
                     ' These ids must match the map rows seeded above, and each of the four map
                     ' flags turns on one mapping type.
                     t.ImportMapSourceSystemID = 43070 : t.ImportEntityID = 43071
                     t.ImportMapSalesItem = True : t.ImportMapSalesItemGroup = True : t.ImportMapSalesItemDepartment = True : t.ImportMapSalesItemCategory = True
                 End Sub)
        Dim item = SalesItemService.GetBySalesItemCode("SI43070", Nothing)
        ' The price is formatted to two places, and each of the three ids comes from the map
        ' tables, not from the numbers in the file.
        Assert.Equal("Latte 3.20 43071 43072 43073", $"{item.Description} {item.SalesUnitPrice:0.00} {item.GroupID} {item.SalesItemDeptID} {item.SalesCategoryID}")
        ' The file's ExternalID 70 is now mapped to the new sales item's id.
        Assert.Equal(item.SalesItemID, ImportMapSourceSalesItemService.ListBySourceIDImportEntityID(43070, 43071).GetSalesItemIDByExternalID("70"))
    End Sub

    <Fact>
    Public Sub CustomerSalesItemFileOfATaskWithoutItsMappingTypesIsRefused()
        Sql("DELETE FROM SalesItem WHERE ItemCode = 'SI43080'")
        ' Only the source id is set and no mapping type is turned on.
        Dim log = RunTask(ImportService.ImportType.Customer_SalesItem, "<MxDataImport><SalesItem StoreNumber=""S43070"" Name=""SI43080"" ExternalID=""80"" /></MxDataImport>", "import.xml", Sub(t) t.ImportMapSourceSystemID = 43080)
        Assert.Contains("Sales Item Import missing required source mapping type SalesItem.", log)
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SalesItem WHERE ItemCode = 'SI43080'"))
    End Sub

    <Fact>
    Public Sub XmlFileThatBreaksItsSchemaOrWhoseSchemaOrTransformCannotBeReadIsFlaggedForReprocess()
        ' Only the map provider, validator and audit objects of this class set are used below; the
        ' import type plays no further part.
        Dim classSet As New DataImportClassSet(ImportService.ImportType.EntityCharacteristic, Nothing)
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllText(file, "<MxDataImport><SalesItem Name=""SI43090"" /></MxDataImport>")
        ' This schema requires an Item child, while the file holds a SalesItem, so validation
        ' fails.
        Dim schema = "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""MxDataImport""><xs:complexType><xs:sequence><xs:element name=""Item"" /></xs:sequence></xs:complexType></xs:element></xs:schema>"
        ' xs:item is not a schema element, so this schema cannot be read.
        Dim unreadable = "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:item /></xs:schema>"
        Dim copy As New DataImportXSLT With {.XSLTScript = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/""><xsl:copy-of select="".""/></xsl:template></xsl:stylesheet>"}
        ' The provider is judged while it is built, and each case must come out invalid and marked
        ' to move the file for reprocessing.
        Dim check = Sub(transform As Boolean, schemaSource As XmlImportSourceProvider.XmlSchemaSourceType, xsd As String, xslt As DataImportXSLT)
                        Dim task As New DataImportTask With {.PreprocessWithXSLT = transform}
                        task.DataImportXSLTList.Add(xslt)
                        Dim source As New XmlImportSourceProvider(XmlImportSourceProvider.XmlSourceType.File, file, schemaSource, xsd, classSet.ImportMapProvider, classSet.Validator,
                                                                  New TaskController(), task, classSet.ImportProvider.MasterAudit, classSet.ImportProvider.AuditLog)
                        Assert.Equal({False, True}, {source.IsValid, source.MoveSourceFileForReprocess})
                    End Sub
        ' Both string schemas are tried with and without the XSLT step, so the schema result does
        ' not depend on the transform.
        For Each transform In {False, True}
            check(transform, XmlImportSourceProvider.XmlSchemaSourceType.String, schema, copy)
            check(transform, XmlImportSourceProvider.XmlSchemaSourceType.String, unreadable, copy)
        Next
        ' With no schema, the only failing step is a stylesheet whose template has lost its
        ' copy-of, so it produces no output.
        check(True, XmlImportSourceProvider.XmlSchemaSourceType.None, "", New DataImportXSLT With {.TaskDataImportXSLTID = 43091, .XSLTScript = copy.XSLTScript.Replace("<xsl:copy-of select="".""/>", "")}) ' writes nothing
    End Sub

    <Fact>
    Public Sub EdiInvoiceFileOrdersItsLinesOnTheStoresHeldOrderForTheVendor()
        ' Order details go before their headers so the store ends with only this run's order.
        Sql("DELETE d FROM TransactionSupplyOrderDetail d JOIN TransactionSupplyOrder o ON o.iTransaction_num = d.iTransaction_num WHERE o.EntityID = 43090; DELETE FROM TransactionSupplyOrder WHERE EntityID = 43090; " &
            "REPLACE INTO Entity (EntityID, StoreNumber) VALUES (43090, 'S43090'); REPLACE INTO Vendor (VendorID, VendorCode, VendorName) VALUES (43090, 'V-43090', 'Bakery 43090'); REPLACE INTO Item (ItemID, ItemCode, Description, InventoryUnit) VALUES (43090, 'II43090', 'Rolls', 'EA'); " &
            "DELETE FROM VendorEntityItem WHERE VendorEntityItemID = 43090; INSERT INTO VendorEntityItem (VendorEntityItemID, VendorID, EntityID, ItemID, VendorCode, PurchaseUnit, PurchasePrice) VALUES (43090, 43090, 43090, 43090, 'VI43090', 'EA', 2)")
        ' Segments end with ~ and fields are split by *. The N1 segments name the store (ST) and
        ' the vendor (VN) by code. The IT1 line orders 3 EA at 2.00 of vendor item VI43090.
        RunTask(ImportService.ImportType.PurchaseOrder, "ST*810*0001~BIG*20261214*INV43090~N1*ST*Harbour*92*S43090~N1*VN*Bakery*92*V-43090~DTM*002*20261220~IT1*1*3*EA*2.00**VP*VI43090~SE*7*0001~", "invoice.edi",
                 Sub(t) t.ImportSourceType = ImportService.ImportSourceType.Edi)
        ' The order is held. Its line takes the vendor item code from VendorEntityItem and the
        ' description from Item, with quantity 3 stored to four places.
        Assert.Equal("Hold VI43090 Rolls 3.0000", Sql("SELECT GROUP_CONCAT(o.sStatus, ' ', d.sItem_cd, ' ', d.sDescription, ' ', d.fOrdered_qty) FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.EntityID = 43090"))
    End Sub

End Class
