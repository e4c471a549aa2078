Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.BaseSystem.Queues.MxMessages

' The order messages (mobile orders, backups, supply order post-send, STM product export) and the T/A punch, each sent through its
' real queue and taken off it as the task server does, then its PerformAction. Seeded ids: 44000-44999; queue 44
' where the test chooses one.
Public Class OrderQueueJobTests

    ''' <summary>
    ''' xUnit builds a new instance per test, so this runs before each one. It empties the mail
    ''' folder so MailText sees only this test's mails, and resets store 44000, orders 44000-44009
    ''' and the store's inventory transactions.
    ''' </summary>
    Public Sub New()
        ' The existence check is needed because GetFiles throws on a missing folder.
        If IO.Directory.Exists(QueueMessageJobTests.Mails) Then Array.ForEach(IO.Directory.GetFiles(QueueMessageJobTests.Mails), AddressOf IO.File.Delete)
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (44000, 'Order Queues Store'); DELETE FROM AutoNotification WHERE EntityID = 44000 OR VendorID = 44000;" &
            "DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num BETWEEN 44000 AND 44009; DELETE FROM TransactionSupplyOrder WHERE iTransaction_num BETWEEN 44000 AND 44009;" &
            "DELETE FROM InventoryTransaction WHERE EntityID = 44000")
    End Sub

    ''' <summary>
    ''' A mobile receipt of 5 of the 6 ordered must mark the order Received by the mobile user and
    ''' book 5 into the store's stock.
    ''' </summary>
    <Fact>
    Public Sub OrderReceivedOnAMobileIsReceivedIntoStock()
        Sql("INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus) VALUES (44000, 44000, '44000', '2026-12-13', 'Sent');" &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, fOrdered_qty, fShipped_qty, fReturned_qty, fConversionRate, mUnitPrice_amt) VALUES (44000, 44000, 6, 0, 0, 1, 2)")
        ' The detail id is generated by the insert, so it is read back; the message refers to the
        ' line only by this id.
        Dim line = CLng(Sql("SELECT TransactionSupplyOrderDetailID FROM TransactionSupplyOrderDetail WHERE iTransaction_num = 44000"))
        Dim message As New MobileClientOrderingMessage(44000, New MobileOrderingClient With {
            .Order = New TransactionSupplyOrder With {.iTransaction_num = 44000, .EntityID = 44000, .DistributionAuthorisedBy = "mobile44000", .iApply_dt = #12/14/2026 10:00:00 AM#},
            .OrderDetail = New TransactionSupplyOrderDetailList From {New TransactionSupplyOrderDetail With {.TransactionSupplyOrderDetailID = line, .mUnitPrice_amt = 2, .fShipped_qty = 5, .sUnit_cd = "CS"}}})
        ' The message's own queue number is drained so Process takes this message.
        QueueMessageJobTests.Drain(MxQueueType.Default, message.QueueNumber)
        ' Compress is called before Send, as for the other mobile message below.
        message.Compress()
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Completed, QueueMessageJobTests.Process(MxQueueType.Default, message.QueueNumber))
        ' ReceivedBy takes the message's DistributionAuthorisedBy, and the shipped quantity
        ' becomes 5 from the message, not the ordered 6.
        Assert.Equal("Received mobile44000 5", Sql("SELECT CONCAT(o.sStatus, ' ', o.ReceivedBy, ' ', ROUND(d.fShipped_qty)) FROM TransactionSupplyOrder o JOIN TransactionSupplyOrderDetail d ON d.iTransaction_num = o.iTransaction_num WHERE o.iTransaction_num = 44000"))
        ' Exactly one inventory transaction is expected, for item 44000 with quantity 5.
        Assert.Equal("44000 5", Sql("SELECT GROUP_CONCAT(CONCAT(ItemID, ' ', ROUND(Quantity))) FROM InventoryTransaction WHERE EntityID = 44000"))
    End Sub

    <Fact>
    Public Sub OrderCreatedOnAMobileTravelsAndIsAdded()
        Dim message As New MobileClientCreateOrderMessage(44000, New MobileCreatedOrderClient With {.MobileCreatedOrderID = 44001})
        QueueMessageJobTests.Drain(MxQueueType.MobileManager, message.QueueNumber)
        message.Compress()
        Assert.True(message.Send())
        ' This message reports Success, where the mobile receipt reported Completed.
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.MobileManager, message.QueueNumber))
    End Sub

    <Fact>
    Public Sub FailedBackupOfAnElectronicOrderIsMailed()
        Sql("REPLACE INTO TaskXSLTWebService (TaskXSLTWebServiceID, WebServiceType, EndpointAddress, PartnerId, Password) VALUES (44000, 'OrderBackupDestination', 'ftp://127.0.0.1:1/orders', 'key44000', 'secret44000');" &
            $"INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES ({CInt(AutoNotificationType.Backup_Electronic_Order_Transmission_Failed)}, 44000, 'backup44000@example.com')")
        QueueMessageJobTests.Drain(MxQueueType.MobileClient, 44)
        ' The message goes explicitly to MobileClient queue 44, the one drained just before.
        Assert.True(MessageUtility.Send(New MobileClientElectronicOrderMessage With {.EntityId = 44000, .OrderNumber = 44002, .PurchaseOrderXml = "<Order Number=""44002""/>", .FilePath = "44002.xml", .VendorName = "Dairy 44000"}, MxQueueType.MobileClient, 44))
        ' Processing still returns Success; the failed transfer is reported by the mail checked
        ' below.
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.MobileClient, 44))
        Dim mail = QueueMessageJobTests.MailText()
        Assert.Contains("backup44000@example.com", mail)
        Assert.Contains("There was an error sending the backup electronic order 44002, for Dairy 44000.", mail)
    End Sub

    <Fact>
    Public Sub ElectronicOrderBackupWithoutItsXmlIsAnError()
        QueueMessageJobTests.Drain(MxQueueType.MobileClient, 44)
        Assert.True(MessageUtility.Send(New MobileClientElectronicOrderMessage With {.EntityId = 44000, .OrderNumber = 44002}, MxQueueType.MobileClient, 44))
        ' With no PurchaseOrderXml or file, processing returns Error instead of attempting the
        ' transfer.
        Assert.Equal(ActionResult.Error, QueueMessageJobTests.Process(MxQueueType.MobileClient, 44))
    End Sub

    ''' <summary>
    ''' Processing a sent supply order must mail the failure notice to the store, the not-confirmed
    ''' notice to the vendor, and the purchase order with its file. The MinMax rule then sets the
    ''' item's order range from its latest orders.
    ''' </summary>
    <Fact>
    Public Sub SentSupplyOrderMailsItsNoticeAndPurchaseOrderAndSetsMinMaxFromItsLastOrders()
        ' The global CalculateOrderValues setting is '0', but the template value '1' is linked to
        ' entity 44000 through ConfigurationEntityTemplate, so the store has it turned on.
        Sql("REPLACE INTO Vendor (VendorID, VendorName) VALUES (44000, 'Dairy 44000'); REPLACE INTO Users (UserID, UserName, FirstName, LastName, EntityID) VALUES (44000, 'orders44000', 'Olive', 'Order', 44000);" &
            "INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, sStatus) VALUES (44001, 44000, '44000', '2026-12-11', 'Received'), (44002, 44000, '44000', '2026-12-12', 'Received'), (44003, 44000, '44000', '2026-12-13', 'Sent');" &
            "INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, sItem_cd, sDescription, fOrdered_qty) VALUES (44001, 44003, 'M44003', 'Milk 44003', 2), (44002, 44003, 'M44003', 'Milk 44003', 6), (44003, 44003, 'M44003', 'Milk 44003', 4);" &
            "DELETE FROM VendorEntityItem WHERE EntityID = 44000; INSERT INTO VendorEntityItem (VendorID, EntityID, ItemID, VendorCode) VALUES (44000, 44000, 44003, 'M44003');" &
            $"INSERT INTO AutoNotification (NoticeType, EntityID, EmailAddress) VALUES ({CInt(AutoNotificationType.OrderFailure)}, 44000, 'failures44000@example.com');" &
            $"INSERT INTO AutoNotification (NoticeType, VendorID, EmailAddress) VALUES ({CInt(AutoNotificationType.OrderNotConfirmed)}, 44000, 'vendor44000@example.com');" &
            $"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum = {CInt(ConfigurationEnum.CalculateOrderValues)}; DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID = 44000; DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID = 44000;" &
            $"INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (44000, {CInt(ConfigurationEnum.CalculateOrderValues)}, '0'); INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (44000, 44000, '1');" &
            "INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (44000, 44000)")
        ' The cached setting is cleared so the processing reads the values just seeded.
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.CalculateOrderValues)
        ' The rule uses the last 2 orders and 1 standard deviation for store 44000.
        Common.IoC.Resolve(Of Interfaces.IRuleService)().Save(New LabourRulesetBase With {.RuleModule = RuleModule.MinMaxOrder, .EntityID = 44000,
            .RuleGroups = New RuleGroupCollection From {New MinMaxRuleGroup With {.Name = "MinMaxRule", .TotalOrders = 2, .TotalStandardDeviations = 1}}})
        Dim message As New SupplyOrderMessage(New TransactionSupplyOrder With {.EntityID = 44000, .iTransaction_num = 44003, .TransactionSalesOrderID = 44004, .sVendor_cd = "44000"}, 44000, "orders44000", True, "Vendor 44000 did not answer", True, False)
        QueueMessageJobTests.Drain(MxQueueType.Transaction, message.QueueNumber)
        Assert.True(message.Send())
        Assert.Equal(ActionResult.Success, QueueMessageJobTests.Process(MxQueueType.Transaction, message.QueueNumber))
        Dim mail = QueueMessageJobTests.MailText()
        Assert.Contains("failures44000@example.com", mail)
        Assert.Contains("Vendor 44000 did not answer", mail)
        Assert.Contains("vendor44000@example.com", mail)
        ' The mail names both the purchase order 44003 and its sales order 44004, which comes from
        ' TransactionSalesOrderID.
        Assert.Contains("Purchase order 44003 (sales order 44004) placed by", mail)
        Assert.Contains("PurchaseOrder_44003_44000.csv", mail)
        ' 4-6 fits the two latest orders, 44002 and 44003, asking 6 and 4: their mean is 5 and the
        ' deviation is 1, so 5 - 1 = 4 and 5 + 1 = 6. Using the oldest order's 2 instead would
        ' give a different range.
        Assert.Equal("4-6", Sql("SELECT CONCAT(ROUND(MinOrderQty), '-', ROUND(MaxOrderQty)) FROM VendorEntityItem WHERE EntityID = 44000"))
    End Sub

    ''' <summary>
    ''' The export runs the XSLT stored under the name 'STM Export MSPROD' over the store's items
    ''' and writes the result as MSPROD.dat in the store's Products folder.
    ''' </summary>
    <Fact>
    Public Sub StmProductExportMessageWritesTheProductFileOfItsItems()
        Dim file = "/tmp/stm-data-30030/44000/Products/MSPROD.dat" ' StmDataFilePath of the tests' config
        ' The old file is deleted so the read below sees only this run's output.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ' The script emits one "ProductCode|Description" line per result row, ended by a line
        ' feed.
        Sql("DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = 44000; DELETE FROM XSLTManager WHERE XSLTManagerID = 44000 OR Name = 'STM Export MSPROD';" &
            "INSERT INTO XSLTManager (XSLTManagerID, Name, FileName) VALUES (44000, 'STM Export MSPROD', 'MSPROD.dat');" &
            "INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (44000, 44000, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
            "<xsl:template match=""/""><xsl:for-each select=""Root/tbResults""><xsl:value-of select=""ProductCode""/>|<xsl:value-of select=""Description""/><xsl:text>&#10;</xsl:text></xsl:for-each></xsl:template></xsl:stylesheet>');" &
            "DELETE FROM EntitySalesItem WHERE EntityID = 44000; DELETE FROM POSSTMSalesItem WHERE SalesItemID IN (44000, 44001); DELETE FROM SalesItem WHERE SalesItemID IN (44000, 44001);" &
            "INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (44000, 'STM44000', 'Wrap'), (44001, 'STM44001', 'Soup');" &
            "INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice) VALUES (44000, 44000, 4.5), (44000, 44001, 3);" &
            "INSERT INTO POSSTMSalesItem (SalesItemID, ProductCode, DiscountAllowed) VALUES (44000, 'P44000', 1), (44001, 'P44001', 1)")
        QueueMessageJobTests.Drain(MxQueueType.Default, 1)
        Dim queueName As String = Nothing
        ' The second argument is left out. queueName is filled through ByRef with the queue the
        ' message was sent to, and the test opens that queue next.
        Assert.True(New StmProductExportMessage(44000, {44000L}).Send(MxQueueType.Default, , queueName))
        Using queue = MessageUtility.OpenQueue(queueName)
            ' The body was sent XML-formatted, so the formatter must know StmProductExportMessage
            ' to deserialize it.
            queue.Formatter = New XmlMessageFormatter(New Type() {GetType(StmProductExportMessage)})
            Dim message = QueueMessageJobTests.ReceiveOwn(queue)
            ' The action is run directly with a fresh TaskController, instead of through
            ' QueueMessageJobTests.Process.
            DirectCast(message.Body, IMxMessage).PerformAction(message, New TaskController())
        End Using
        ' Both items are priced at the store, but only P44000 is written because the message names
        ' only sales item 44000.
        Assert.Equal("P44000|Wrap" & vbLf, IO.File.ReadAllText(file))
    End Sub

    ''' <summary>
    ''' A punch is sent binary-formatted to Standard queue 44, read back, and moved to another
    ''' store. Its fields must survive the trip, and the move must be recorded in UserInfo.
    ''' </summary>
    <Fact>
    Public Sub AttendancePunchTravelsAndIsTransformedToItsStore()
        Dim punch As New mxPolledData_TA_Message("Radiant", 3, 44000, mxPolledData_TA_Message.StartShift, 44005, "Clerk 44005", 2, #12/14/2026 8:00:00 AM#, 44006, 12.5, "J44", "R44", "EXT44006", mxPolledData_TA_Message.PunchActionType.PunchUpdate, 7.5D)
        QueueMessageJobTests.Drain(MxQueueType.Standard, 44)
        punch.Compress()
        Assert.True(MessageUtility.Send(punch, MxQueueType.Standard, 44))
        ' The queue path is the Standard type's path with "-44" appended, matching the queue
        ' number used by Send.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Standard)}-44")
            ' The punch is read with BinaryMessageFormatter, unlike the XML formatter used for the
            ' STM export.
            queue.Formatter = New BinaryMessageFormatter()
            ' Receive waits at most 10 seconds and throws if no message arrives.
            Dim received = DirectCast(queue.Receive(TimeSpan.FromSeconds(10)).Body, mxPolledData_TA_Message)
            ' TransformEntityId replaces the entity with 44001 and appends a note naming both
            ' entities to UserInfo.
            received.TransformEntityId(44001)
            ' StartShift is read back as attendance type "S". ClerkId, ExternalReference,
            ' PunchAction and PunchHours keep the values given to the constructor.
            Assert.Equal("44001 S 44005 EXT44006 PunchUpdate 7.5 [entity 44000 transformed to 44001]", $"{received.EntityId} {received.AttendanceType} {received.ClerkId} {received.ExternalReference} {received.PunchAction} {received.PunchHours} {received.UserInfo}")
            ' The received punch carries the database name that MessageUtility uses.
            Assert.Equal(MessageUtility.Database, received.DatabaseName)
        End Using
    End Sub

End Class
