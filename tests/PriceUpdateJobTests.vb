Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Brinofen.Services.ProductManager.PriceUpdate.POS

' POS price updates: the updaters run the price update exports that db/ holds for a store
' and send the files (and Breeze's update command) to the store's session commands.
' Seeded ids: entities 17000-17002, others 170000-170009 (the db/ export rows are 170000-170002).
Public Class PriceUpdateJobTests

    ''' <summary>
    ''' A fixed folder under the temp path, which the seeded export rows write into.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "priceupd-170000")

    ''' <summary>
    ''' The constructor runs before each test, so each test starts with no folder and freshly seeded
    ''' rows.
    ''' </summary>
    Public Sub New()
        If IO.Directory.Exists(_folder) Then IO.Directory.Delete(_folder, True)
        ' Points export rows 170000-170002 at the folder and seeds two items with prices for
        ' entities 17000 and 17001. Entity 17000 is given POS system '2', and 17001 and 17002 are
        ' given '3'. The doubled backslashes in the SQL literal store single ones, as the commands
        ' later show.
        Sql($"UPDATE TaskXSLTExport SET ServerDirectory = '{_folder}' WHERE TaskXSLTExportID BETWEEN 170000 AND 170002;" &
            "DELETE FROM SessionCommand WHERE EntityID BETWEEN 17000 AND 17002; DELETE FROM EntitySalesItem WHERE EntityID BETWEEN 17000 AND 17002;" &
            "DELETE FROM SalesItem WHERE SalesItemID BETWEEN 170000 AND 170009; REPLACE INTO SalesItemDept (SalesItemDeptID, SalesItemDept) VALUES (170000, 'Hot drinks'), (170001, 'Bakery');" &
            "INSERT INTO SalesItem (SalesItemID, ItemCode, Description, SalesItemDeptID) VALUES (170000, 'T170000', 'Latte', 170000), (170001, 'T170001', 'Scone', 170001);" &
            "REPLACE INTO Entity (EntityID, StoreNumber) VALUES (17000, 'S17000'), (17001, 'S17001'), (17002, 'S17002');" &
            "INSERT INTO EntitySalesItem (EntityID, SalesItemID, SalesUnitPrice, InUse) VALUES (17000, 170000, 2.5, TRUE), (17000, 170001, 1.75, TRUE), (17001, 170000, 2.65, TRUE), (17001, 170001, 1.8, TRUE);" &
            "REPLACE INTO PollConfiguration (EntityID, POSSystem) VALUES (17000, '2'), (17001, '3'), (17002, '3');" &
            "UPDATE PollPOS SET FilePathName = 'C:\\Breeze\\ProdUpd.exe' WHERE PollPOSID = 2")
    End Sub

    ''' <summary>The store's session commands, oldest first, as "type multi text".</summary>
    Private Shared Function Commands(ByVal entityId As Integer) As String()
        ' GROUP_CONCAT ordered by SessionCommandID lists commands oldest first, and splitting on
        ' '|' gives one string per command.
        Return CStr(Sql($"SELECT GROUP_CONCAT(CONCAT(CommandType, ' ', MultiCommand, ' ', CommandText) ORDER BY SessionCommandID SEPARATOR '|') FROM SessionCommand WHERE EntityID = {entityId}")).Split("|"c)
    End Function

    <Fact>
    Public Sub BreezeStoreIsSentItsPriceFileThenTheUpdateCommand()
        Assert.True(New PriceUpdaterBreeze(17000).UpdateAllPrices(17000))
        Dim sent = Commands(17000)
        ' Splitting the first command on spaces and semicolons makes its third field the generated
        ' file path.
        Dim file = sent(0).Split(" "c, ";"c)(2)
        ' The first command fetches the file into the store's import folder. The second runs the
        ' program path set on PollPOS 2.
        Assert.Equal({$"RetrieveFile 1 {file};C:\Breeze\Import;1;PRODUPD.CSV;1", "Execute 0 C:\Breeze\ProdUpd.exe"}, sent)
        Assert.Equal(_folder, IO.Path.GetDirectoryName(file))
        ' Prices are written with two decimals, so 2.5 becomes 2.50, and descriptions are quoted.
        Assert.Equal({"T170000,""Latte"",2.50", "T170001,""Scone"",1.75"}, IO.File.ReadAllLines(file))
    End Sub

    <Fact>
    Public Sub StoreNotSetUpForBreezeIsRefused()
        ' Entity 17002 has POS system '3', not '2', so the updater throws and queues no command.
        Dim ex = Assert.Throws(Of RENVATEC.Utilities.MxException)(Function() New PriceUpdaterBreeze(17002).UpdateAllPrices(17002))
        Assert.Equal("Error: EntityID (17002) is not configured to use the Breeze POS", ex.Message)
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM SessionCommand WHERE EntityID = 17002")))
    End Sub

    <Fact>
    Public Sub NaxmlStoreIsSentItsMerchandiseAndItemFilesThenTheTrigger()
        Assert.True(New PriceUpdaterNAXML(17001).UpdateAllPrices(17001))
        Dim sent = Commands(17001)
        Assert.Equal(3, sent.Length)
        Dim fields = sent.Select(Function(c) c.Split(" "c, ";"c)).ToArray()
        ' The path in field 2 and a trailing 14-digit run in the name in field 5 are left out
        ' because they change each run.
        Assert.Equal({"RetrieveFile 1 C:\NAXML\Inbound 1 MTC 1", "RetrieveFile 1 C:\NAXML\Inbound 1 ITT 1", "RetrieveFile 0 C:\NAXML\Inbound 1 SEM 0"},
                     fields.Select(Function(f) String.Join(" ", f(0), f(1), f(3), f(4), Regex.Replace(f(5), "\d{14}$", ""), f(6))))
        ' The trigger file's path is the folder plus SEM, with no suffix.
        Assert.Equal(IO.Path.Combine(_folder, "SEM"), fields(2)(2))
        Dim ns As XNamespace = "http://www.naxml.org/POSBO/Vocabulary/2003-10-16"
        ' Each department row gives its code and description, taken from the items' departments.
        Dim departments = XDocument.Load(fields(0)(2)).Descendants(ns + "MCTDetail").Select(Function(d) d.Element(ns + "MerchandiseCode").Value & " " & d.Descendants(ns + "MerchandiseCodeDescription").Single().Value)
        Assert.Equal({"170000 Hot drinks", "170001 Bakery"}, departments)
        Dim prices = XDocument.Load(fields(1)(2)).Descendants(ns + "ITTDetail").Select(Function(d) d.Descendants(ns + "POSCode").Single().Value & " " & d.Descendants(ns + "RegularSellPrice").Single().Value)
        ' These are entity 17001's prices, with 1.8 written as 1.80.
        Assert.Equal({"T170000 2.65", "T170001 1.80"}, prices)
    End Sub

End Class
