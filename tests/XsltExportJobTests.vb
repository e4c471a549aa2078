Imports Brinofen.BusinessObjects

''' <summary>Running XSLT exports that check their status: one file per business day not yet exported, each day's status recorded.
''' Seeded ids: entity 30050, export definition 30050, business days and transactions 300050-300059.</summary>
Public Class XsltExportJobTests

    Private Const Folder As String = "/tmp/xslt-30050"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this constructor reseeds the database and
    ''' empties the export folder before every test. The 06-01 day is already marked exported, and
    ''' the expected results leave out the 06-04 row, whose DayType differs from the others.
    ''' </summary>
    Public Sub New()
        ' Deleting the folder keeps the file listing in the first test limited to this run's
        ' output, including the latin1.txt that the third test also writes here.
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        ' Each REPLACE or DELETE runs before its INSERT, so the seed can be rerun without
        ' duplicate-key errors. The file name pattern fills in the store number and the day's
        ' date. The details map @entityId and @businessDay to the procedure's parameters.
        Sql("REPLACE INTO Entity (EntityID, Entity, StoreNumber) VALUES (30050, 'Daily Export Store', '30050');" &
            "DELETE FROM MXDay WHERE EntityID = 30050; DELETE FROM XSLTTradingDayExportStatus WHERE EntityID = 30050; DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 300050 AND 300059;" &
            "INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, DayType) VALUES (300050, 30050, '2026-06-01 06:00', '2026-06-02 05:59', '2026-06-01', 0), " &
            "(300051, 30050, '2026-06-02 06:00', '2026-06-03 05:59', '2026-06-02', 0), (300052, 30050, '2026-06-03 06:00', '2026-06-04 05:59', '2026-06-03', 0), (300053, 30050, '2026-06-04 06:00', '2026-06-05 05:59', '2026-06-04', 1);" &
            "INSERT INTO XSLTTradingDayExportStatus (EntityID, CalendarDay, XSLTManagerID, ExportStatus) VALUES (30050, '2026-06-01', 30050, 1);" &
            "INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, NetSales) VALUES (300050, 30050, '2026-06-01 10:00', 5), (300051, 30050, '2026-06-02 10:00', 10), (300052, 30050, '2026-06-02 11:00', 20), (300053, 30050, '2026-06-03 10:00', 30);" &
            "REPLACE INTO XSLTManager (XSLTManagerID, Name, StoredProcedure, FileName, Active, CheckExportStatus) VALUES (30050, 'Daily sales 30050', 'ArtsTransactionSummary_GetTransactionSummaryByEntityAndDates', 'sales<storeNum>_<yyyy><mm><dd>.txt', 1, 1);" &
            "DELETE FROM XSLTManagerDetails WHERE XSLTManagerID = 30050; DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = 30050;" &
            "INSERT INTO XSLTManagerDetails (XSLTManagerID, Name, Type) VALUES (30050, '@entityId', 'entityId'), (30050, '@businessDay', 'exportStartDate');" &
            "INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (30050, 30050, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
            "<xsl:template match=""/""><xsl:for-each select=""Root/tbResults""><xsl:value-of select=""TransactionSummaryID""/>=<xsl:value-of select=""NetSales""/>;</xsl:for-each></xsl:template></xsl:stylesheet>');" &
            "REPLACE INTO TaskXSLTExport (TaskXSLTExportID, TaskName, ServerDirectory) VALUES (30050, 'Daily sales 30050', '" & Folder & "');" &
            "DELETE FROM TaskXSLTExportManager WHERE TaskXSLTExportID = 30050; INSERT INTO TaskXSLTExportManager (TaskXSLTExportID, XSLTManagerID) VALUES (30050, 30050);" &
            "DELETE FROM TaskXSLTExportEntity WHERE TaskXSLTExportID = 30050; INSERT INTO TaskXSLTExportEntity (TaskXSLTExportID, EntityID) VALUES (30050, 30050)")
    End Sub

    ''' <summary>
    ''' The pending-export listing covers every entity, so rows are filtered to 30050 and reduced to
    ''' "managerId pendingDays" strings that are easy to compare.
    ''' </summary>
    Private Shared Function Pending() As String()
        Return XSLTService.ListAllPendingExports().Tables(0).Rows.Cast(Of DataRow)().Where(Function(r) CLng(r("EntityID")) = 30050).Select(Function(r) $"{r("XSLTManagerID")} {r("PendingDays")}").ToArray()
    End Function

    <Fact>
    Public Sub EachTradingDayNotYetExportedGetsItsFileAndASuccessfulStatus()
        ' Two days are pending before the run: 06-02 and 06-03. 06-01 already has status 1.
        Assert.Equal({"30050 2"}, Pending())

        XSLTService.ExecuteXSLTExport(New XSLTExportTask(30050, "Daily sales 30050", Nothing, Folder), New List(Of Long) From {30050}, New List(Of Long) From {30050}, Nothing, Nothing)

        ' The file names come from the pattern: store 30050 and calendar day 2026-06-02 give
        ' sales30050_20260602.txt. The names are sorted because GetFiles returns them in no
        ' guaranteed order.
        Assert.Equal({"sales30050_20260602.txt", "sales30050_20260603.txt"}, IO.Directory.GetFiles(Folder).Select(AddressOf IO.Path.GetFileName).OrderBy(Function(f) f).ToArray())
        ' Transactions 300051 and 300052 fall inside the 06-02 business day, which runs from 06:00
        ' to 05:59 the next morning. NetSales is printed with four decimals.
        Assert.Equal("300051=10.0000;300052=20.0000;", IO.File.ReadAllText(IO.Path.Combine(Folder, "sales30050_20260602.txt")))
        ' Transaction 300050 appears in no file because its day, 06-01, was already exported.
        Assert.Equal("300053=30.0000;", IO.File.ReadAllText(IO.Path.Combine(Folder, "sales30050_20260603.txt")))
        ' The seeded 06-01 row stays, and 06-02 and 06-03 each gain a status row with value 1.
        Assert.Equal("2026-06-01 1,2026-06-02 1,2026-06-03 1", Sql("SELECT GROUP_CONCAT(CONCAT(DATE_FORMAT(CalendarDay, '%Y-%m-%d'), ' ', ExportStatus) ORDER BY CalendarDay) FROM XSLTTradingDayExportStatus WHERE EntityID = 30050 AND XSLTManagerID = 30050"))
        Assert.Empty(Pending())
    End Sub

    <Fact>
    Public Sub ADayWhoseFileCannotBeWrittenIsMarkedFailedAndStaysPending()
        ' /dev/null is a file, so no directory can be created beneath it, and writing the first
        ' day's file throws.
        Assert.ThrowsAny(Of Exception)(Sub() XSLTService.ExecuteXSLTExport(New XSLTExportTask(30050, "Daily sales 30050", Nothing, "/dev/null/xslt-30050"), New List(Of Long) From {30050}, New List(Of Long) From {30050}, Nothing, Nothing))

        ' 06-02 gets status 0. There is no 06-03 row, which shows the run stops at the first day
        ' that fails.
        Assert.Equal("2026-06-01 1,2026-06-02 0", Sql("SELECT GROUP_CONCAT(CONCAT(DATE_FORMAT(CalendarDay, '%Y-%m-%d'), ' ', ExportStatus) ORDER BY CalendarDay) FROM XSLTTradingDayExportStatus WHERE EntityID = 30050 AND XSLTManagerID = 30050"))
        ' A status of 0 does not count as exported, so both days stay pending.
        Assert.Equal({"30050 2"}, Pending())
    End Sub

    <Fact>
    Public Sub FileOfAScriptWithALatin1OutputKeepsItsAccentedText()
        Dim data As New Xml.XmlDocument()
        data.LoadXml("<Root><Name>Caf" & ChrW(233) & "</Name></Root>")
        ' The stylesheet declares ISO-8859-1 output, so the é must be written as one Latin-1 byte,
        ' not as UTF-8.
        Dim script = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text"" encoding=""ISO-8859-1""/>" &
                     "<xsl:template match=""/""><xsl:value-of select=""Root/Name""/></xsl:template></xsl:stylesheet>"
        Dim result = XSLTService.TransformToStream(New List(Of XsltScript) From {New XsltScript With {.ShouldCache = False, .XmlReader = New Xml.XmlTextReader(New IO.StringReader(script))}}, data)
        ' The folder is created here because the constructor deleted it.
        IO.Directory.CreateDirectory(Folder)
        XSLTService.WriteStreamToFile(IO.Path.Combine(Folder, "latin1.txt"), result)
        ' Reading the file back as Latin-1 gives "Café" only if WriteStreamToFile kept the
        ' encoding the stylesheet declared.
        Assert.Equal("Caf" & ChrW(233), IO.File.ReadAllText(IO.Path.Combine(Folder, "latin1.txt"), Text.Encoding.GetEncoding("ISO-8859-1")))
    End Sub

End Class
