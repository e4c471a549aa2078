Imports System.Xml.Linq
Imports Brinofen.Services.Sales

''' <summary>ServicePoint transaction (TLD) files: dropped .tldin files converted, combined and exported with the store's service times.
''' Seeded ids: entity 30060, sales item 300060, transactions 300061-300062.</summary>
Public Class TransactionTLDJobTests

    Private Const Root As String = "/tmp/tld-30060"

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this constructor reseeds everything each
    ''' time. It seeds a store, sales item 300060 and one summary row for transaction 300061 with
    ''' one service time. It then drops a .tldin file for both 300061 and 300062. Only 300061 has a
    ''' summary row, which is why the export lists 300062 as missing.
    ''' </summary>
    Public Sub New()
        ' The folder and everything under it is removed first, so nothing left by an earlier test
        ' is read back.
        If IO.Directory.Exists(Root) Then IO.Directory.Delete(Root, True)
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (30060, 'TLD Store', 'S30060');" &
            "DELETE FROM SalesItem WHERE SalesItemID = 300060; INSERT INTO SalesItem (SalesItemID, ItemCode, Description) VALUES (300060, 'TLD300060', 'Burger');" &
            "DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 300060 AND 300069; INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate) VALUES (300061, 30060, '2026-06-01 12:00');" &
            "DELETE FROM TransactionServiceTime WHERE EntityID = 30060; INSERT INTO TransactionServiceTime (TransactionSummaryID, EntityID, ServiceTime, ServiceEvent, DeviceID) VALUES (300061, 30060, '2026-06-01 12:00:05', 'Order', 3);" &
            "DELETE FROM TransactionTLDStatus WHERE EntityID = 30060")
        ' The entity was just rewritten by SQL, so any cached copy is dropped and later lookups
        ' read the seeded store number.
        EntityService.RemoveEntityFromCache(30060)
        For Each transeq In {300061L, 300062L}
            ' Each file's payload has status 4 and one detail line. That line is item 1 with
            ' parent 0, and the tld element's items map its seq 1 to sales item 300060, which is
            ' how the export comes to name it Burger.
            Dim data = $"<Transaction><TranHeader><tran_sequence_number>{transeq}</tran_sequence_number><status>4</status></TranHeader>" &
                "<DetailExport><TranDetail><item_number>1</item_number><parent_item_number>0</parent_item_number><event_id>1</event_id></TranDetail></DetailExport></Transaction>"
            ' The directory is created before writing because File.WriteAllText does not create
            ' missing folders.
            Dim file = TransactionTLDService.FullFileName(30060, #6/1/2026#, transeq, TransactionTLDService.FileExtensions.tldin)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
            IO.File.WriteAllText(file, $"<tld id=""{transeq}"" transeq=""{transeq}"" ver=""1""><data>{MMS.Utilities.CompressStringToBase64(data)}</data><items><i seq=""1"">300060</i></items></tld>")
        Next
    End Sub

    <Fact>
    Public Sub TheExportCarriesTheDaysKnownTransactionsWithItemNamesAndServiceTimes()
        ' OuterXml is reparsed as an XElement so the assertions can query it with LINQ to XML.
        Dim export = XElement.Parse(TransactionTLDService.ServicePointExport(30060, #6/1/2026#).OuterXml)

        Dim transaction = export.Elements("Transaction").Single()
        Assert.Equal("S30060", transaction.Element("TranHeader").Element("mxStoreNumber").Value)
        ' Each service time is rendered as type, time and device. The seeded row gives "Order
        ' 12:00:05.000 3".
        Assert.Equal("Order 12:00:05.000 3", String.Join(" ", transaction.Element("TranHeader").Element("ServiceTimes").Elements("ServiceTime").Select(Function(t) $"{t.Attribute("Type").Value} {t.Element("Time").Value} {t.Element("Device").Value}")))
        Assert.Equal("Burger", transaction.Element("DetailExport").Element("TranDetail").Element("mxSalesItemName").Value)
        ' Every missing sequence number is followed by a space, hence the trailing blank.
        Assert.Equal("300062 ", export.Element("MissingTransactions").Value)
    End Sub

    <Fact>
    Public Sub AFlaggedDayIsConvertedByTheMultiStoreTaskAndItsFlagCleared()
        ' Flagging writes a status row with NewTransactions set to 1, which the conversion task
        ' must set back to 0.
        TransactionTLDService.FlagNewTransactions(30060, #6/1/2026#, Nothing)
        Assert.Equal(1L, Convert.ToInt64(Sql("SELECT NewTransactions FROM TransactionTLDStatus WHERE EntityID = 30060")))

        TransactionTLDService.ConvertServicePointFilesMultiStore(1, 1, New TaskController())

        Assert.Equal(0L, Convert.ToInt64(Sql("SELECT NewTransactions FROM TransactionTLDStatus WHERE EntityID = 30060")))
        ' The combined output is named from the entity, the day as yyyyMMdd and "_out.Combined".
        Assert.True(IO.File.Exists(IO.Path.Combine(TransactionTLDService.FilePath(30060, #6/1/2026#, Nothing, TransactionTLDService.FileExtensions.tldout), "30060_20260601_out.Combined")))
        ' Conversion consumes the dropped files, so no .tldin is left anywhere under the day's
        ' input folder.
        Assert.Empty(IO.Directory.GetFiles(TransactionTLDService.FilePath(30060, #6/1/2026#, Nothing, TransactionTLDService.FileExtensions.tldin), "*.tldin", IO.SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub ADayWithoutDroppedFilesExportsAnEmptyDocument()
        ' A day with no dropped files yields only an empty root element.
        Assert.Equal("<AllTransactions />", TransactionTLDService.ServicePointExport(30060, #6/2/2026#).OuterXml)
    End Sub

End Class
