Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.Interfaces

' Reports from the database other than the cube's, each through the program's own entry; rows seeded here
' (entity ids 27000-27999, other ids 270000-279999).
Public Class ReportDataJobTests

    ''' <summary>
    ''' Shared user for whom every report in these tests is created; the first test checks that the
    ''' stored report carries its UserID 270001.
    ''' </summary>
    Private Shared ReadOnly Ann As New BusinessUser With {.UserID = 270001, .FullName = "Ann Report"}

    ' An export definition whose script lists the rows as "Key=Value;" (or runs the given script).
    Private Shared Function Manager(ByVal id As Long, ByVal fileName As String, Optional ByVal storedProcedure As String = Nothing,
                                    Optional ByVal script As String = "<xsl:for-each select=""Root/tbResults""><xsl:value-of select=""Key""/>=<xsl:value-of select=""Value""/>;</xsl:for-each>") As XSLTManager
        ' A script starting with xsl:copy-of copies the input tree, so it gets the xml output
        ' method to keep element markup (the zip test looks for "<Value>7</Value>" in such a
        ' file); every other script gets the text method, which writes only the text the template
        ' produces.
        Dim method = If(script.StartsWith("<xsl:copy-of"), "xml", "text")
        ' REPLACE plus the two DELETEs leave exactly one script and no parameter rows for the id
        ' on every run, so callers such as Tenders must add their parameters afterwards. A Nothing
        ' stored procedure is written as SQL NULL, and the script is wrapped in one template
        ' matching the root. Deleting cached rows for the id, and rows filed as 'Zip Archive',
        ' 'Acknowledgement File' or the id itself, stops an earlier run's output from being reused
        ' by the next CreateReports call.
        Sql($"REPLACE INTO XSLTManager (XSLTManagerID, Name, FileName, StoredProcedure) VALUES ({id}, 'Report {id}', '{fileName}', {If(storedProcedure Is Nothing, "NULL", $"'{storedProcedure}'")});
              DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = {id}; DELETE FROM XSLTManagerDetails WHERE XSLTManagerID = {id};
              INSERT INTO XSLTManagerScripts (XSLTManagerID, Script, HeaderText) VALUES ({id}, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""{method}""/>
              <xsl:template match=""/"">{script}</xsl:template></xsl:stylesheet>', '');
              DELETE FROM CachedReport WHERE XsltManagerId = {id} OR ReportFile IN ('Zip Archive', 'Acknowledgement File', '{id}')")
        ' Makes sure the report directory exists before any report is produced; CreateDirectory
        ' does nothing when the directory already exists, so calling it on every Manager call is
        ' harmless.
        IO.Directory.CreateDirectory("/tmp/reports-27000")
        ' The definition is read back through the service, so tests work with what the program
        ' loads rather than with the values written above.
        Return XSLTService.SelectByXSLTManagerID(id)
    End Function

    ''' <summary>
    ''' Builds a provider over two in-memory rows for store number "27001"; with the default script
    ''' it renders as "Coffee=12.5;Tea=3;", and a "sales&lt;storeNum&gt;.csv" file name becomes
    ''' "sales27001.csv".
    ''' </summary>
    Private Shared Function Sales(ByVal manager As XSLTManager) As SimpleXsltReportProvider
        Dim rows As New List(Of KeyValuePair(Of String, Decimal)) From {New KeyValuePair(Of String, Decimal)("Coffee", 12.5D), New KeyValuePair(Of String, Decimal)("Tea", 3D)}
        Return New SimpleXsltReportProvider(27001, "27001", manager, rows, #12/14/2026#, Nothing)
    End Function

    ''' <summary>
    ''' Checks caching: without a forced refresh the second request gets the same cached row back;
    ''' with one, the old row is replaced while other rows of the same definition survive.
    ''' </summary>
    <Fact>
    Public Sub AReportIsCreatedAndCachedForTheUserThenReusedUntilARefreshIsForced()
        Dim definition = Manager(270010, "sales<storeNum>.csv")
        Dim first = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
        Dim stored = CachedReportService.GetCachedReportByID(first.CachedReportID)
        ' The title is the definition's file name with <storeNum> replaced by the provider's store
        ' number, and the row records the requesting user.
        Assert.Equal("Ready sales27001.csv 270001", $"{stored.ReportStatus} {stored.Title} {stored.UserID}")
        Assert.Equal("Coffee=12.5;Tea=3;", IO.File.ReadAllText(stored.OutputFile))
        ' Same provider, same user and refresh False, so the cached report is reused and the id
        ' matches.
        Dim again = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
        Assert.Equal(first.CachedReportID, again.CachedReportID)
        ' An extra cached row for the same definition under a different ReportFile, used at the
        ' end to show that a forced refresh removes only the report it replaces.
        Sql("INSERT INTO CachedReport (ReportFile, XsltManagerId) VALUES ('Other 270010', 270010)")
        ' Refresh True creates a new cached row and deletes the first one, as the next two
        ' assertions show, while the extra row's count stays 1.
        Dim refreshed = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, True).Single()
        Assert.NotEqual(first.CachedReportID, refreshed.CachedReportID)
        Assert.Null(CachedReportService.GetCachedReportByID(first.CachedReportID))
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM CachedReport WHERE ReportFile = 'Other 270010'"))
    End Sub

    ''' <summary>
    ''' The queued path: CreateReportsQueued marks the report Queued and posts a ReportMessage to
    ''' the first task queue, and the test then receives that message and hands its fields to
    ''' ProcessQueuedReport.
    ''' </summary>
    <Fact>
    Public Sub AQueuedReportWaitsInTheTaskQueueUntilItsMessageIsProcessed()
        Dim definition = Manager(270011, "queued<storeNum>.csv")
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Task)}-1")
            ' Bodies are read with the binary formatter, which matches the DirectCast of the body
            ' to ReportMessage below.
            queue.Formatter = New BinaryMessageFormatter()
            ' Drains whatever earlier runs left: Receive with a zero timeout throws
            ' MessageQueueException once the queue is empty, which ends the loop, so the message
            ' received below is the one this test posts.
            Try
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
            Dim queued = CachedReportService.CreateReportsQueued(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
            Assert.Equal(CachedReport.CachedReportStatus.Queued, CachedReportService.GetCachedReportByID(queued.CachedReportID).ReportStatus)
            ' Waits up to ten seconds; if nothing arrives, Receive throws and the test fails.
            Dim message = DirectCast(queue.Receive(TimeSpan.FromSeconds(10)).Body, ReportMessage)
            ' ProcessQueuedReport returns True on success, and a fresh TaskController is passed in
            ' for the call.
            Assert.True(New CachedReportService().ProcessQueuedReport(message.ReportProvider, message.User, message.ProcessId, message.Hide, New TaskController()))
        End Using
        ' Looks the row up by definition id; Manager cleared that definition's cached rows, so
        ' only the row from this run matches.
        Dim stored = CachedReportService.GetCachedReportByID(CLng(Sql("SELECT CachedReportID FROM CachedReport WHERE XsltManagerId = 270011")))
        Assert.Equal("Ready queued27001.csv", $"{stored.ReportStatus} {stored.Title}")
        Assert.Equal("Coffee=12.5;Tea=3;", IO.File.ReadAllText(stored.OutputFile))
    End Sub

    ' Card and cash takings of store 27002 in December, and one sale in November.
    Private Shared Function Tenders(ByVal fromDate As Date, ByVal toDate As Date) As XSLTReportProvider
        ' Seeds three sales of store 27002. Two fall in the test range, with cash 10 and 5.5 plus
        ' card 20, and one falls outside it with cash 100, so a correct date filter yields cash
        ' 15.5 and card 20.
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID BETWEEN 270100 AND 270199; DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 270100 AND 270199;
             DELETE FROM PaymentType WHERE PaymentTypeID IN (27010, 27011);
             INSERT INTO PaymentType (PaymentTypeID, PollPOSID, Code, Description) VALUES (27010, 270001, 'CASH27', 'Cash'), (27011, 270001, 'CARD27', 'Card');
             INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate) VALUES (270100, 27002, '2026-12-02 10:00'), (270101, 27002, '2026-12-03 12:00'), (270102, 27002, '2026-11-20 12:00');
             INSERT INTO TransactionPayment (TransactionSummaryID, PaymentTypeID, Amount, Quantity) VALUES (270100, 27010, 10, 1), (270101, 27010, 5.5, 1), (270101, 27011, 20, 1), (270102, 27010, 100, 1)")
        ' Unlike the default definition, this one names a stored procedure whose result rows carry
        ' Code and Amount columns, which the script lists as "Code=Amount;".
        Dim definition = Manager(270012, "tenders<storeNum>.csv", "qryRENVATEC_XSLT_SalesItemByTender_PetrolLink_Reliance",
                                 "<xsl:for-each select=""Root/tbResults""><xsl:value-of select=""Code""/>=<xsl:value-of select=""Amount""/>;</xsl:for-each>")
        ' Parameter rows map each procedure argument name to a ParameterType; they go in after
        ' Manager because Manager deletes the definition's details.
        Sql("INSERT INTO XSLTManagerDetails (XSLTManagerID, Name, Type) VALUES (270012, '@entityID', 'entityId'), (270012, '@startDate', 'StartingDate'), (270012, '@endDate', 'EndingDate')")
        ' Values are keyed by the same ParameterType members as the detail rows above, which is
        ' how each argument finds its value.
        Dim values As New Dictionary(Of ParameterType, Object) From {{ParameterType.entityId, 27002L}, {ParameterType.StartingDate, fromDate}, {ParameterType.EndingDate, toDate}}
        Return New XSLTReportProvider("27002", 27002, toDate, definition, values)
    End Function

    <Fact>
    Public Sub AnExportDefinitionsReportTotalsTheStoresTakingsByTenderForItsDates()
        ' With the whole-month range the out-of-range cash 100 drops out; cash 10 + 5.5 = 15.5 and
        ' card 20 are expected with four decimal places, cash first.
        Dim report = CachedReportService.CreateReports(New List(Of IReportProvider) From {Tenders(#12/1/2026#, #12/31/2026#)}, Ann, True).Single()
        Assert.Equal("tenders27002.csv", report.DownloadFileName)
        Assert.Equal("CASH27=15.5000;CARD27=20.0000;", IO.File.ReadAllText(report.OutputFile))
    End Sub

    <Fact>
    Public Sub AnExportDefinitionsReportOfDatesWithoutSalesIsAnEmptyFile()
        ' A range before every seeded sale returns no rows, so the for-each writes nothing: the
        ' report is still Ready, with an empty file rather than a failure.
        Dim report = CachedReportService.CreateReports(New List(Of IReportProvider) From {Tenders(#1/1/2026#, #1/31/2026#)}, Ann, True).Single()
        Assert.Equal(CachedReport.CachedReportStatus.Ready, report.ReportStatus)
        Assert.Equal("", IO.File.ReadAllText(report.OutputFile))
    End Sub

    ' Two stores' sales reports, each written as XML rows.
    Private Shared Function StoreReports() As List(Of IReportProvider)
        ' The copy-of script writes each store's input XML unchanged, so the combiner and zip
        ' tests can read each store's rows.
        Dim definition = Manager(270013, "store<storeNum>.xml", script:="<xsl:copy-of select=""/""/>")
        ' Each call makes a single-row provider whose store number is the entity id as text.
        Dim sales = Function(entityId As Long, coffee As Decimal) New SimpleXsltReportProvider(entityId, CStr(entityId), definition,
            New List(Of KeyValuePair(Of String, Decimal)) From {New KeyValuePair(Of String, Decimal)("Coffee", coffee)}, #12/14/2026#, Nothing)
        Return New List(Of IReportProvider) From {sales(27003, 12.5D), sales(27004, 7D)}
    End Function

    <Fact>
    Public Sub CombinedReportTransformsTheStoresReportsTogether()
        Dim stores = StoreReports()
        ' The combined script reads every store report under Root/mxExportData: the Value sum is
        ' 12.5 + 7 = 19.5 and the count is 2, giving "Coffee 19.5 in 2 stores".
        Manager(270014, "all.txt", script:="Coffee <xsl:value-of select=""sum(Root/mxExportData/tbResults/Value)""/> in <xsl:value-of select=""count(Root/mxExportData/tbResults)""/> stores")
        Dim combiner As New XSLTReportCombiner("", "all.txt", 270014, "All stores", #12/14/2026#, stores, False, True)
        Dim report = CachedReportService.CreateReports(New List(Of IReportProvider) From {combiner}, Ann, True).Single()
        Assert.Equal("Coffee 19.5 in 2 stores", IO.File.ReadAllText(report.OutputFile))
        ' The parts are created and cached too; their status combines Ready with the Hidden flag
        ' through Or, so the status values act as bit flags.
        Assert.Equal(CachedReport.CachedReportStatus.Ready Or CachedReport.CachedReportStatus.Hidden, stores(0).CachedReport.ReportStatus)
    End Sub

    <Fact>
    Public Sub ZipReportBundlesTheStoresReportsWithTheSuccessAcknowledgementOnly()
        Dim reports = StoreReports()
        ' Both acknowledgements watch the same store reports. As the two halves of this test show,
        ' the success file is written only when every part succeeds and the error file only when
        ' one fails.
        Dim success As New AcknowledgementReportProvider("27003", 27003, "ok<storeNum>.txt", #12/14/2026#, reports, AcknowledgementReportProvider.AcknowledgementType.SuccessFile)
        Dim failure As New AcknowledgementReportProvider("27003", 27003, "failed<storeNum>.txt", #12/14/2026#, reports, AcknowledgementReportProvider.AcknowledgementType.ErrorFile)
        ' Store reports come first, then the two acknowledgements; the expected entry order below
        ' follows this list order.
        Dim zip As New ZipReportCombiner("Stores", "stores.zip", reports.Concat({success, failure}).ToList(), True, False)
        Dim report = CachedReportService.CreateReports(New List(Of IReportProvider) From {zip}, Ann, True).Single()
        Using archive As New IO.Compression.ZipArchive(IO.File.OpenRead(report.OutputFile))
            Dim text = Function(e As IO.Compression.ZipArchiveEntry) New IO.StreamReader(e.Open()).ReadToEnd()
            ' Every part succeeds here, so the error acknowledgement writes no entry.
            Assert.Equal({"store27003.xml", "store27004.xml", "ok27003.txt"}, archive.Entries.Select(Function(e) e.FullName))
            ' Entry 1 is the second store's XML copy, which holds its Value 7.
            Assert.Contains("<Value>7</Value>", text(archive.Entries(1)))
            ' The success acknowledgement's content is its own resolved file name.
            Assert.Equal("ok27003.txt", text(archive.Entries(2)))
        End Using
        ' The XPath "(" cannot be compiled, so any report using this script fails.
        Dim broken = Manager(270015, "bad<storeNum>.xml", script:="<xsl:value-of select=""(""/>")
        Dim parts As New List(Of IReportProvider) From {New SimpleXsltReportProvider(27003, "27003", broken, New List(Of KeyValuePair(Of String, Decimal)), #12/14/2026#, Nothing)}
        Dim acknowledgements = {New AcknowledgementReportProvider("27003", 27003, "ok<storeNum>.txt", #12/14/2026#, parts, AcknowledgementReportProvider.AcknowledgementType.SuccessFile),
                                New AcknowledgementReportProvider("27003", 27003, "failed<storeNum>.txt", #12/14/2026#, parts, AcknowledgementReportProvider.AcknowledgementType.ErrorFile)}
        ' The zip now holds one failing part and the same pair of acknowledgements.
        Dim failedZip = CachedReportService.CreateReports(New List(Of IReportProvider) From {New ZipReportCombiner("Stores", "stores.zip", parts.Concat(acknowledgements).ToList(), True, False)}, Ann, True).Single()
        Using archive As New IO.Compression.ZipArchive(IO.File.OpenRead(failedZip.OutputFile))
            Assert.Equal({"failed27003.txt"}, archive.Entries.Select(Function(e) e.FullName)) ' the failed part writes the error acknowledgement only
        End Using
    End Sub

    <Fact>
    Public Sub CashierAdjustmentSummaryTotalsTheSettlementChangesOfTheTradingDaysPerCashierAndField()
        ' Trading days run from 06:00 to 05:59 the next morning. The audit rows cover one change
        ' inside the first day, one at 02:00 that still falls in the second day, a float change by
        ' another cashier, one at 07:00 after the second day closes, and one for another store.
        Sql("DELETE FROM AuditCashDeposit WHERE AuditID BETWEEN 270200 AND 270299; DELETE FROM Audit WHERE AuditID BETWEEN 270200 AND 270299; DELETE FROM MXDay WHERE EntityID = 27020;
             INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay) VALUES (270200, 27020, '2026-12-08 06:00', '2026-12-09 05:59', '2026-12-08'), (270201, 27020, '2026-12-09 06:00', '2026-12-10 05:59', '2026-12-09');
             INSERT INTO Audit (AuditID, AuditDateTime, AuditCategoryID, AuditEventID, UserName, FullName, EventEntityID, EventEntityLocalDateTime) VALUES
               (270200, '2026-12-08 12:00', 11, 122, 'ann', 'Ann Cash', 27020, '2026-12-08 12:00'), (270201, '2026-12-10 02:00', 11, 122, 'ann', 'Ann Cash', 27020, '2026-12-10 02:00'),
               (270202, '2026-12-09 09:00', 11, 128, 'bob', 'Bob Till', 27020, '2026-12-09 09:00'), (270203, '2026-12-10 07:00', 11, 122, 'ann', 'Ann Cash', 27020, '2026-12-10 07:00'),
               (270204, '2026-12-09 09:00', 11, 122, 'ann', 'Ann Cash', 27021, '2026-12-09 09:00');
             INSERT INTO AuditCashDeposit (AuditID, AuditField, OldValue, NewValue) VALUES (270200, 'CashCounted', '100.00', '95.50'), (270201, 'CashCounted', '40', '42'),
               (270202, 'FloatCount', '150', '150.25'), (270203, 'CashCounted', '10', '99'), (270204, 'CashCounted', '10', '99')")
        Dim report = BaseSystem.AuditLogs.Reporting.ReportingService.GetCashierAdjustmentSummaryData(#12/8/2026#, #12/9/2026#, 27020)
        ' The first cashier's two in-range counts change by 95.50 - 100 = -4.5 and 42 - 40 = 2,
        ' summing to -2.5 over 2 adjustments; the float change is 150.25 - 150 = 0.25. The 07:00
        ' row and the other store's row are not counted.
        Assert.Equal({"Ann Cash CashCounted 2 -2.5000", "Bob Till FloatCount 1 0.2500"}, report.Rows.Cast(Of DataRow).Select(Function(r) $"{r("FullName")} {r("AuditField")} {r("Adjustments")} {r("AdjustedBy")}"))
    End Sub

    <Fact>
    Public Sub GrossProfitIsTakenOnTheStoresItemSalesAtItsCostsForOneStoreInItsReportingCurrencyAndForAll()
        ' Store 27030 reports in a currency at rate 0.5 and has its own unit cost of 3 for the
        ' item, while store 27031 has no currency and falls back to the item's cost of 2. One sale
        ' of 27030 lies in the following month, outside the period.
        Sql("DELETE FROM TransactionSalesItem WHERE EntityID IN (27030, 27031); DELETE FROM TransactionSalesItem WHERE BusinessDay BETWEEN '2071-03-01' AND '2071-03-31';
             DELETE FROM SalesItem WHERE SalesItemID = 270300; DELETE FROM EntitySalesItem WHERE SalesItemID = 270300; DELETE FROM PeriodDetail WHERE sFiscalyear = '2071';
             REPLACE INTO Currency (CurrencyID, CurrencyCode, ReportingRate) VALUES (27030, 'R27', 0.5);
             REPLACE INTO Entity (EntityID, CurrencyID) VALUES (27030, 27030), (27031, NULL);
             INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesUnitCost) VALUES (270300, 'S270300', 'Latte', 2);
             INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitCost) VALUES (27030, 270300, 3);
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2071', 3, '2071-03-01', '2071-03-31');
             INSERT INTO TransactionSalesItem (EntityID, SalesItemID, BusinessDay, Quantity, Sales_Excl_GST) VALUES
               (27030, 270300, '2071-03-02', 10, 50), (27030, 270300, '2071-04-02', 2, 10), (27031, 270300, '2071-03-03', 5, 20)")
        ' Formats a result row as sales, cost, GP and GP percent with at most two decimals.
        Dim figures = Function(r As DataRow) $"{r("Sales"):0.##} {r("Cost"):0.##} {r("GP"):0.##} {r("GPPercent"):0.##}"
        ' In reporting currency (last argument 1): 50 * 0.5 = 25 sales, 10 units * 3 * 0.5 = 15
        ' cost, GP 10, and 10 / 25 = 40%.
        Assert.Equal("25 15 10 40", figures(GPService.SelectGPByStartDateEndDateCurrency(27030, #3/1/2071#, #3/31/2071#, 1)))
        ' In store currency (last argument 0): 50 sales, 30 cost, GP 20, 40%.
        Assert.Equal("50 30 20 40", figures(GPService.SelectGPByStartDateEndDateCurrency(27030, #3/1/2071#, #3/31/2071#, 0)))
        ' All stores add 27031's 20 of sales at 5 * 2 = 10 cost, giving 70 sales, 40 cost, GP 30,
        ' and 30 / 70 = 42.86%.
        Assert.Equal("70 40 30 42.86", figures(GPAllService.SelectGPByStartDateEndDate(#3/1/2071#, #3/31/2071#, 0)))
        ' Theoretical GP by fiscal period uses the store's unit cost of 3: 10 units, 50 sales, 30
        ' cost and 20 GP, with the out-of-period sale excluded.
        Dim item = SystemService.TheoreticalGPByItemStore_ByPeriod_PerEntity(27030, "2071", 3).Tables(0).Rows.Cast(Of DataRow).Single()
        Assert.Equal("S270300 10 50 30 20", $"{item("ItemCode")} {item("Quantity")} {item("Sales"):0.##} {item("TheoreticalCost"):0.##} {item("TheoreticalGP"):0.##}")
    End Sub

    <Fact>
    Public Sub InventoryReportsTotalTheStoresMovementsPerItemClassItsReceiptsAndItsStockOnHand()
        ' Movement rows carry both a quantity and a cost, and the class totals below use the cost.
        ' The cups purchase after the range and the later day's closing balance are there to be
        ' excluded.
        Sql("DELETE FROM InventoryTransaction WHERE EntityID = 27040; DELETE FROM DailyStockBalance WHERE EntityID = 27040; DELETE FROM Item WHERE ItemID IN (270400, 270401);
             DELETE FROM ItemClass WHERE ItemClassID IN (270400, 270401); DELETE FROM TransactionSupplyOrderDetail WHERE iTransaction_num IN (270400, 270401); DELETE FROM TransactionSupplyOrder WHERE iTransaction_num IN (270400, 270401);
             INSERT INTO ItemClass (ItemClassID, ItemClass) VALUES (270400, 'Dairy 27'), (270401, 'Paper 27');
             INSERT INTO Item (ItemID, ItemCode, Description, InventoryUnit, ItemClassID, InventoryUnitCost) VALUES (270400, 'I270400', 'Milk', 'L', 270400, 1.5), (270401, 'I270401', 'Cups', 'Each', 270401, 0.1);
             INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity, Cost) VALUES
               (27040, 270400, '2026-12-08 09:00', 'Purchase', 20, 30), (27040, 270400, '2026-12-09 12:00', 'Sale', -8, 12), (27040, 270400, '2026-12-09 13:00', 'Waste', -1, 1.5),
               (27040, 270401, '2026-12-09 10:00', 'TransferIn', 100, 10), (27040, 270401, '2026-12-20 10:00', 'Purchase', 100, 10);
             INSERT INTO TransactionSupplyOrder (iTransaction_num, EntityID, sVendor_cd, iEntry_dt, iApply_dt, sStatus, InvoiceNumber, InvoiceAmount) VALUES
               (270400, 27040, 'V27', '2026-12-07', '2026-12-08', 'Received', 'INV-27', 30), (270401, 27040, 'V27', '2026-12-07', '2026-12-08', 'Open', NULL, NULL);
             INSERT INTO TransactionSupplyOrderDetail (iTransaction_num, ItemID, mExtended_amt) VALUES (270400, 270400, 18), (270400, 270400, 12), (270401, 270400, 5);
             INSERT INTO DailyStockBalance (EntityID, ItemID, BusinessDay, ClosingQty) VALUES (27040, 270400, '2026-12-09', 11), (27040, 270401, '2026-12-09', 100), (27040, 270400, '2026-12-10', 9)")
        Dim classes = InventoryReportDataService.GetInventoryAggregatedItemClassReportData(27040, #12/8/2026#, #12/9/2026#).Tables(0).Rows.Cast(Of DataRow)
        ' Dairy shows purchase cost 30, sale cost 12 as usage and waste 1.5; Paper shows a
        ' transfer-in cost of 10. Each class reports zero for the movements it has none of.
        Assert.Equal({"Dairy 27 30 0 12 1.5", "Paper 27 0 10 0 0"}, classes.Select(Function(r) $"{r("ItemClass")} {r("Purchases"):0.##} {r("TransfersIn"):0.##} {r("Usage"):0.##} {r("Waste"):0.##}"))
        Dim receipts = IoC.Resolve(Of IInventoryReportDataService)().ListInventoryInvoiveTransaction_Receipt(27040, #12/1/2026#, #12/31/2026#)
        Assert.Equal("INV-27 30", receipts.Rows.Cast(Of DataRow).Select(Function(r) $"{r("InvoiceNumber")} {r("ReceivedAmount"):0.##}").Single())
        Dim onHand = IoC.Resolve(Of IInventoryReportDataService)().GetArtsInventoryExportList(27040, #12/9/2026#)
        ' Stock on hand at the day: milk 11 * 1.5 = 16.5 and cups 100 * 0.1 = 10; the later day's
        ' closing quantity of 9 is ignored.
        Assert.Equal({"I270400 11 16.5", "I270401 100 10"}, onHand.Rows.Cast(Of DataRow).Select(Function(r) $"{r("ItemCode")} {r("ClosingQty")} {r("ClosingValue"):0.##}"))
    End Sub

    <Fact>
    Public Sub WeeklySummaryDriversCompareTheStoresWeekWithTheSameWeekOfTheYearBefore()
        ' Week 2 of the later fiscal year holds two sales (600 + 400 net, 40 + 10 customers); the
        ' sale just after the week's end and the one in week 1 are excluded. Week 2 of the earlier
        ' year has one sale of 800 net with 40 customers.
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 27050; DELETE FROM PeriodDetail WHERE sFiscalyear IN ('2072', '2073');
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2072', 1, '2072-01-04', '2072-01-10'), ('2072', 2, '2072-01-11', '2072-01-17'),
               ('2073', 1, '2073-01-03', '2073-01-09'), ('2073', 2, '2073-01-10', '2073-01-16');
             INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales, NetSales, Discounts, CustomerCount) VALUES
               (27050, '2073-01-10 12:00', 660, 600, 30, 40), (27050, '2073-01-16 18:00', 440, 400, 20, 10), (27050, '2073-01-17 09:00', 99, 99, 0, 9),
               (27050, '2072-01-12 12:00', 880, 800, 0, 40), (27050, '2073-01-05 12:00', 77, 77, 0, 7)")
        Dim week = BAReportService.GetDriverData_V2(27050, "2073", 2).Tables(0).Rows.Cast(Of DataRow).Single()
        ' The average check is 1000 / 50 = 20 this year and 800 / 40 = 20 last year. The changes
        ' are (1000 - 800) / 800 = 25%, (50 - 40) / 40 = 25% and 0%.
        Assert.Equal("1000 50 20 800 40 20 25 25 0", String.Join(" ", {"NetSales", "CustomerCount", "AverageCheck", "LastYearNetSales", "LastYearCustomerCount", "LastYearAverageCheck",
                                                                         "NetSalesChangePercent", "CustomerCountChangePercent", "AverageCheckChangePercent"}.Select(Function(c) $"{week(c):0.##}")))
    End Sub

    <Fact>
    Public Sub UPTComparisonGivesEachStoresUnitsOfTheItemsUsedPerThousandOfSalesEachWeekOfTheMonth()
        ' Periods 5 and 6 belong to month period 2, and period 7 to month 3. Lids and the period 7
        ' cups sale are there to be excluded, and the second store's use is recorded as
        ' ProductionUse rather than Sale.
        Sql("DELETE FROM TransactionSummary WHERE EntityID IN (27060, 27061); DELETE FROM InventoryTransaction WHERE EntityID IN (27060, 27061); DELETE FROM Item WHERE ItemID IN (270600, 270601);
             DELETE FROM PeriodDetail WHERE sFiscalyear = '2074';
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt, MonthPeriodNo) VALUES ('2074', 5, '2074-02-01', '2074-02-07', 2), ('2074', 6, '2074-02-08', '2074-02-14', 2), ('2074', 7, '2074-02-15', '2074-02-21', 3);
             INSERT INTO Item (ItemID, ItemCode, Description) VALUES (270600, 'I270600', 'Cups'), (270601, 'I270601', 'Lids');
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales) VALUES (27060, '2074-02-02 12:00', 2000), (27060, '2074-02-09 12:00', 500), (27061, '2074-02-03 12:00', 4000);
             INSERT INTO InventoryTransaction (EntityID, ItemID, TransactionTime, TransactionType, Quantity) VALUES (27060, 270600, '2074-02-02 12:00', 'Sale', -300),
               (27060, 270600, '2074-02-09 12:00', 'Sale', -50), (27060, 270601, '2074-02-02 12:00', 'Sale', -99), (27061, 270600, '2074-02-03 12:00', 'ProductionUse', -200), (27060, 270600, '2074-02-16 12:00', 'Sale', -7)")
        Dim weeks = New Reporting.UPTComparisonService().GetUPTComparisonReportData("27060,27061", "2074", 2, "270600")
        ' UPT is usage per thousand of net sales, with usage taken as the positive of the negative
        ' quantities: 300 / 2000 * 1000 = 150, 50 / 500 * 1000 = 100 and 200 / 4000 * 1000 = 50.
        ' The second store still gets a week 6 row, all zeros.
        Assert.Equal({"27060 5 300 2000 150", "27060 6 50 500 100", "27061 5 200 4000 50", "27061 6 0 0 0"}, weeks.Select(Function(w) $"{w.EntityID} {w.PeriodNo} {w.Usage} {w.NetSales:0.##} {w.UPT}"))
    End Sub

    <Fact>
    Public Sub CashReconciliationGivesTheStoresBankingsOfThePeriodAndItsDayPerCashierAndBankingType()
        ' Bankings: a type 1 expecting 500 with 490 deposited in two lines, a type 2 of 80,
        ' another type 1 on the period's last day, and one the day after the period. The register
        ' cash deposits all fall on the first banking's day: 300 + 195 + 5 = 500.
        Sql("DELETE FROM BankingDeposit WHERE BankingID BETWEEN 270700 AND 270799; DELETE FROM Banking WHERE EntityID = 27070; DELETE FROM TransactionCashDeposit WHERE EntityID = 27070; DELETE FROM TransactionSummary WHERE EntityID = 27070;
             INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales, NetSales) VALUES (27070, '2075-01-23 12:00', 1100, 1000);
             DELETE FROM PeriodDetail WHERE sFiscalyear = '2075'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2075', 4, '2075-01-22', '2075-01-28');
             INSERT INTO Banking (BankingID, EntityID, TransactionDate, BankingTypeID, ExpectedDepositTotal, ActualDepositTotal) VALUES
               (270700, 27070, '2075-01-23 21:00', 1, 500, 490), (270701, 27070, '2075-01-23 22:00', 2, 80, 80), (270702, 27070, '2075-01-28 21:00', 1, 300, 300), (270703, 27070, '2075-01-29 21:00', 1, 9, 9);
             INSERT INTO BankingDeposit (BankingID, AmountDeposit) VALUES (270700, 250), (270700, 240);
             INSERT INTO TransactionCashDeposit (EntityID, BusinessDay, ClerkID, ClerkName, `Type`, RegisterNumber, StartDate, EndDate, RegisterSales, CashDeposit, EFTPOS, CashOver) VALUES
               (27070, '2075-01-23', 270701, 'Ann', 1, 1, '2075-01-23 06:00', '2075-01-23 14:00', 700, 300, 400, 0), (27070, '2075-01-23', 270702, 'Bob', 1, 2, '2075-01-23 14:00', '2075-01-23 22:00', 450, 195, 250, -5),
               (27070, '2075-01-23', 270701, 'Ann', 1, 1, '2075-01-23 17:00', '2075-01-23 18:00', 10, 5, 5, 0)")
        Dim period = New Reporting.CashReconciliationBankingService().GetCashReconciliationBankingData(27070, 4, "2075")
        ' Variance is actual less expected (490 - 500 = -10). That day's register cash deposit of
        ' 500 is shown on both of its bankings and is 0 for the last-day banking; the banking
        ' after the period is left out.
        Assert.Equal({"1 -10 500", "2 0 500", "1 0 0"}, period.Rows.Cast(Of DataRow).Select(Function(r) $"{r("BankingTypeID")} {r("Variance"):0.##} {r("RegisterCashDeposit"):0.##}"))
        Dim cashiers = Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_Cashier(27070, #1/23/2075#)
        ' The first cashier's two shifts on register 1 are summed: 700 + 10 sales, 300 + 5 cash
        ' and 400 + 5 EFTPOS.
        Assert.Equal({"Ann 1 710 305 405 0", "Bob 2 450 195 250 -5"}, cashiers.Rows.Cast(Of DataRow).Select(Function(r) $"{r("ClerkName")} {r("RegisterNumber")} {r("RegisterSales"):0.##} {r("CashDeposit"):0.##} {r("EFTPOS"):0.##} {r("CashOver"):0.##}"))
        Dim banking = Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_Banking(27070, #1/23/2075#, 1)
        ' Deposits counts the two deposit lines, and AmountDeposited sums them: 250 + 240 = 490.
        Assert.Equal("500 490 -10 2 490", $"{banking.ExpectedDepositTotal:0.##} {banking.ActualDepositTotal:0.##} {banking.Variance:0.##} {banking.Deposits} {banking.AmountDeposited:0.##}")
        Dim day = Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_Recon(27070, #1/23/2075#)
        ' Register sales are 700 + 450 + 10 = 1160; banked adds both of the day's bankings, 490 +
        ' 80 = 570.
        Assert.Equal("1000 1160 570", $"{day.NetSales:0.##} {day.RegisterSales:0.##} {day.Banked:0.##}")
        Assert.Equal(1L, Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_Trans(27070, #1/23/2075#).Transactions)
        ' The difference of 60 is the register sales of 1160 less the day's gross sales of 1100.
        Assert.Equal(60D, Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_SalesVs(27070, #1/23/2075#).Difference)
    End Sub

    <Fact>
    Public Sub ADayWithoutBankingOfTheTypeHasNoBankingReport()
        ' The store has no banking of type 9 on that day, whether or not the previous test's rows
        ' are present, so the method returns Nothing rather than an empty result.
        Assert.Null(Reporting.DailyReconciliationRSService.GetDailyReconciliationRS_Banking(27070, #1/23/2075#, 9))
    End Sub

    <Fact>
    Public Sub LabourKPIsSetTheStoresLabourAgainstItsSalesByDayAndForTheAreaAndDriversAreRankedByTheirDeliveries()
        ' Stores 27080 and 27081 sit under 27082, which has no data of its own, and one
        ' service-time row has no driver.
        Sql("DELETE FROM TransactionSummary WHERE EntityID IN (27080, 27081); DELETE FROM LabourPay WHERE EntityID IN (27080, 27081); DELETE FROM TransactionServiceTime WHERE EntityID IN (27080, 27081);
             DELETE FROM PeriodDetail WHERE sFiscalyear = '2076'; INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2076', 9, '2076-03-01', '2076-03-07');
             REPLACE INTO Entity (EntityID, OwnerEntityID) VALUES (27082, NULL), (27080, 27082), (27081, 27082);
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales) VALUES (27080, '2076-03-01 12:00', 1000), (27080, '2076-03-02 12:00', 500), (27081, '2076-03-02 12:00', 800);
             INSERT INTO LabourPay (EntityID, TradingDay, EmployeeID, JobID, Hours, ActualCost) VALUES (27080, '2076-03-01', 270801, 1, 8, 200), (27080, '2076-03-01', 270802, 1, 2, 50),
               (27080, '2076-03-02', 270801, 1, 5, 125), (27081, '2076-03-02', 270803, 1, 10, 240);
             INSERT INTO TransactionServiceTime (TransactionSummaryID, EntityID, DriverID, DriverName, ServiceTime, ServiceEvent, Value) VALUES
               (270801, 27080, 270810, 'Dan', '2076-03-01 18:00', 'TOTAL', 1200), (270802, 27080, 270810, 'Dan', '2076-03-01 19:00', 'TOTAL', 1800), (270803, 27081, 270811, 'Eve', '2076-03-02 19:00', 'TOTAL', 900),
               (270804, 27080, NULL, NULL, '2076-03-01 19:00', 'TOTAL', 60)")
        Dim days = Labour.Reporting.ReportingService.GetStoreWtdDailyKpiReport1(27080, "2076", 9).Tables(0).Rows.Cast(Of DataRow).Take(3)
        ' Labour percent is cost over sales, and sales per labour hour is sales over hours: day 1
        ' has 8 + 2 hours costing 250 against 1000, giving 25 and 100. Day 3 has no sales or
        ' labour, so its figures are 0 and both ratios are empty rather than a division by zero.
        Assert.Equal({"01 1000 10 250 25 100", "02 500 5 125 25 100", "03 0 0 0  "}, days.Select(Function(r) $"{r("TradingDay"):dd} {r("NetSales"):0.##} {r("LabourHours")} {r("LabourCost"):0.##} {r("LabourPercent"):0.##} {r("SalesPerLabourHour"):0.##}"))
        Dim area = Labour.Reporting.ReportingService.GetAMKPISummary_Labour(27082, #3/1/2076#, #3/7/2076#).Tables(0).Rows.Cast(Of DataRow)
        ' Each store's totals over the week are listed (1500 sales, 15 hours, 375 cost, 25%; then
        ' 800, 10, 240, 30%), plus a row for the owner entity itself with zeros and an empty
        ' percent.
        Assert.Equal({"27080 1500 15 375 25", "27081 800 10 240 30", "27082 0 0 0 "}, area.Select(Function(r) $"{r("EntityID")} {r("NetSales"):0.##} {r("LabourHours")} {r("LabourCost"):0.##} {r("LabourPercent"):0.##}"))
        Dim drivers = Labour.Reporting.ReportingService.GetDriverPerformanceReportData("27080,27081", #3/1/2076#, #3/7/2076#)
        ' Deliveries counts each driver's TOTAL rows, and AverageTime averages their values: (1200
        ' + 1800) / 2 = 1500 for the first driver and 900 for the second. The row without a driver
        ' is not listed.
        Assert.Equal({"Dan 2 1500", "Eve 1 900"}, drivers.Rows.Cast(Of DataRow).Select(Function(r) $"{r("DriverName")} {r("Deliveries")} {r("AverageTime"):0.##}"))
    End Sub

    <Fact>
    Public Sub SalesBudgetSetsEachPeriodsSalesAgainstItsBudgetAndLastYearAndTaxExemptSalesAreListedByCustomer()
        ' Only the 'Sales' budget type feeds the report, so the labour budget of 99 must not
        ' appear. The tax-exempt candidates are the later named sales, one of which paid tax, plus
        ' one sale without a customer.
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 27090; DELETE FROM TransactionBudget WHERE EntityID = 27090; DELETE FROM PeriodDetail WHERE sFiscalyear IN ('2077', '2078');
             INSERT INTO PeriodDetail (sFiscalyear, PeriodNo, iPeriodBegin_dt, iPeriodEnd_dt) VALUES ('2077', 1, '2077-01-04', '2077-01-31'), ('2077', 2, '2077-02-01', '2077-02-28'),
               ('2078', 1, '2078-01-03', '2078-01-30'), ('2078', 2, '2078-01-31', '2078-02-27');
             INSERT INTO TransactionBudget (EntityID, FiscalYear, PeriodNo, BudgetType, Budget) VALUES (27090, '2078', 1, 'Sales', 1000), (27090, '2078', 2, 'Sales', 1200), (27090, '2078', 2, 'Labour', 99);
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, Tax, CustomerName) VALUES (27090, '2078-01-05 12:00', 900, 90, NULL), (27090, '2078-01-30 20:00', 200, 20, NULL),
               (27090, '2078-02-10 12:00', 1300, 130, NULL), (27090, '2077-01-10 12:00', 800, 80, NULL),
               (27090, '2078-03-01 10:00', 50, 0, 'Zed School'), (27090, '2078-03-02 10:00', 30, 0, 'Acme Charity'), (27090, '2078-03-03 10:00', 55, 5, 'Taxed Co'), (27090, '2078-03-04 10:00', 20, 0, NULL)")
        Dim periods = Services.Sales.Reporting.ReportingService.GetSalesBudgetReportData(27090, "2078")
        ' Period 1 has 900 + 200 = 1100 against a budget of 1000 and last year's 800, and the late
        ' sale on the period's last day counts. Period 2 has 1300 against 1200 with no last-year
        ' sales. Variance is sales less budget, 100 in both.
        Assert.Equal({"1 1000 1100 800 100", "2 1200 1300 0 100"}, periods.Select(Function(p) $"{p.PeriodNo} {p.Budget:0.##} {p.Sales:0.##} {p.LastYearSales:0.##} {p.Variance:0.##}"))
        Dim exempt = New Services.Sales.Reporting.ReportingService().GetTaxExemptReportData(27090, #3/1/2078#, #3/31/2078#)
        ' Only named customers with zero tax are listed, ordered by name; the taxed customer and
        ' the unnamed sale are left out.
        Assert.Equal({"Acme Charity 30", "Zed School 50"}, exempt.Select(Function(t) $"{t.CustomerName} {t.NetSales:0}"))
    End Sub

    ' Ids 42000-42999: a report-measure message as its caller sends it (its own Send, queue Data-1), taken off the queue as the task server does.
    Private Shared Sub ProcessOwn(Of T As Brinofen.MessageQueuing.Interfaces.IMxMessage)(ByVal own As Func(Of T, Boolean))
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Data)}-1")
            queue.Formatter = New BinaryMessageFormatter()
            Do
                Dim message = queue.Receive(TimeSpan.FromSeconds(10))
                If TypeOf message.Body Is T AndAlso own(DirectCast(message.Body, T)) Then
                    DirectCast(message.Body, T).PerformAction(message, New TaskController())
                    Return
                End If
            Loop
        End Using
    End Sub

    <Fact>
    Public Sub ReportMeasureMessageMakesTheStoresMeasureOfTheRequestedDay()
        ' Two sales fall on the requested day (100 + 20 net, 10 + 2 customers) and one on the next
        ' day, which must not count.
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 42010; DELETE FROM ReportMeasure WHERE EntityID = 42010;
             INSERT INTO TransactionSummary (EntityID, TransactionDate, NetSales, CustomerCount) VALUES (42010, '2085-05-02 12:00', 100, 10), (42010, '2085-05-02 18:00', 20, 2), (42010, '2085-05-03 12:00', 999, 99)")
        ' The requested time is mid-afternoon, yet the measure is stored for the date only. The
        ' second and third constructor arguments appear in the stored row as TypeID 42001 and
        ' ParentID 42002.
        Assert.True(New MxMessages.ReportMeasureMessage(42010, 42001, 42002) With {.RequestedDate = #5/2/2085 3:00:00 PM#}.Send())
        ProcessOwn(Of MxMessages.ReportMeasureMessage)(Function(m) m.EntityId = 42010)
        ' Expects one row holding the day's sums: 120 net and 12 customers.
        Assert.Equal("120 12 42002 2085-05-02", CStr(Sql("SELECT GROUP_CONCAT(FORMAT(NetSales, 0), ' ', Customers, ' ', ParentID, ' ', DATE(MeasureDate)) FROM ReportMeasure WHERE EntityID = 42010 AND TypeID = 42001")))
    End Sub

    <Fact>
    Public Sub ReportMeasureAggregationMessageRollsTheStoresMeasuresUpTheEntityTree()
        ' Stores 42010 and 42011 sit under area 42012, which sits under region 42013; only the
        ' stores have measures.
        Sql("DELETE FROM ReportMeasure WHERE EntityID BETWEEN 42010 AND 42013; DELETE FROM Entity WHERE EntityID BETWEEN 42010 AND 42013;
             INSERT INTO Entity (EntityID, Entity, OwnerEntityID) VALUES (42010, 'Store 42010', 42012), (42011, 'Store 42011', 42012), (42012, 'Area 42012', 42013), (42013, 'Region 42013', NULL);
             INSERT INTO ReportMeasure (EntityID, TypeID, ParentID, MeasureDate, NetSales, Customers) VALUES (42010, 42001, 42002, '2085-05-02', 120, 12), (42011, 42001, 42002, '2085-05-02', 50, 5)")
        Dim aggregation As New MxMessages.ReportMeasureAggregationMessage()
        Assert.True(aggregation.Send())
        ' The message is recognised by the PolledDate of the instance just sent, so stale
        ' aggregation messages are skipped.
        ProcessOwn(Of MxMessages.ReportMeasureAggregationMessage)(Function(m) m.PolledDate = aggregation.PolledDate)
        ' Both the area and the region get the stores' sums: 120 + 50 = 170 net and 12 + 5 = 17
        ' customers.
        Assert.Equal("42012 170 17, 42013 170 17", CStr(Sql("SELECT GROUP_CONCAT(EntityID, ' ', FORMAT(NetSales, 0), ' ', Customers ORDER BY EntityID SEPARATOR ', ') FROM ReportMeasure WHERE EntityID IN (42012, 42013) AND TypeID = 42001")))
    End Sub

    ' TopazRuleGroup has no rule (README), so the paid shifts it is given raise no exception.
    <Fact>
    Public Sub TimeAndAttendanceExceptionsAreTheRuleGroupsFindingsOnTheStoresPaidShifts()
        ' Seeds one finished shift and one with no end time, both paid within the requested range.
        Sql("DELETE FROM AttendShift WHERE EntityID = 27095; REPLACE INTO Entity (EntityID, OwnerEntityID) VALUES (27095, NULL);
             INSERT INTO AttendShift (AttendShiftID, EntityID, EmployeeID, StartTime, EndTime, PayStartTime, PayEndTime) VALUES
               (270951, 27095, 270951, '2077-06-07 09:00', '2077-06-07 17:00', '2077-06-07 09:00', '2077-06-07 17:00'), (270952, 27095, 270952, '2077-06-07 10:00', NULL, '2077-06-07 10:00', NULL)")
        Assert.Empty(TopazReportingService.GetTimeAndAttendanceExceptionReportData("27095", #6/7/2077#, #6/8/2077#))
    End Sub

    <Fact>
    Public Sub UnknownCachedReportIsNothing()
        ' Id 279999 is in this file's range and never seeded, so the lookup returns Nothing rather
        ' than throwing.
        Assert.Null(CachedReportService.GetCachedReportByID(279999))
    End Sub

End Class
