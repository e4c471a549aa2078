Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

' Reports from the database (J243-J265 but the cube's), each through the program's own entry; rows seeded here
' (entity ids 27000-27999, other ids 270000-279999).
Public Class ReportDataJobTests

    Private Shared ReadOnly Ann As New BusinessUser With {.UserID = 270001, .FullName = "Ann Report"}

    ' An export definition whose script lists the rows as "Key=Value;".
    Private Shared Function Manager(ByVal id As Long, ByVal fileName As String) As XSLTManager
        Sql($"REPLACE INTO XSLTManager (XSLTManagerID, Name, FileName) VALUES ({id}, 'Report {id}', '{fileName}');
              DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = {id};
              INSERT INTO XSLTManagerScripts (XSLTManagerID, Script) VALUES ({id}, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>
              <xsl:template match=""/""><xsl:for-each select=""Root/tbResults""><xsl:value-of select=""Key""/>=<xsl:value-of select=""Value""/>;</xsl:for-each></xsl:template></xsl:stylesheet>');
              DELETE FROM CachedReport WHERE XsltManagerId = {id}")
        IO.Directory.CreateDirectory("/tmp/reports-27000")
        Return XSLTService.SelectByXSLTManagerID(id)
    End Function

    Private Shared Function Sales(ByVal manager As XSLTManager) As SimpleXsltReportProvider
        Dim rows As New List(Of KeyValuePair(Of String, Decimal)) From {New KeyValuePair(Of String, Decimal)("Coffee", 12.5D), New KeyValuePair(Of String, Decimal)("Tea", 3D)}
        Return New SimpleXsltReportProvider(27001, "27001", manager, rows, #12/14/2026#, Nothing)
    End Function

    <Fact>
    Public Sub AReportIsCreatedAndCachedForTheUserThenReusedUntilARefreshIsForced()
        Dim definition = Manager(270010, "sales<storeNum>.csv")
        Dim first = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
        Dim stored = CachedReportService.GetCachedReportByID(first.CachedReportID)
        Assert.Equal("Ready sales27001.csv 270001", $"{stored.ReportStatus} {stored.Title} {stored.UserID}")
        Assert.Equal("Coffee=12.5;Tea=3;", IO.File.ReadAllText(stored.OutputFile))
        Dim again = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
        Assert.Equal(first.CachedReportID, again.CachedReportID)
        Dim refreshed = CachedReportService.CreateReports(New List(Of IReportProvider) From {Sales(definition)}, Ann, True).Single()
        Assert.NotEqual(first.CachedReportID, refreshed.CachedReportID)
        Assert.Null(CachedReportService.GetCachedReportByID(first.CachedReportID))
    End Sub

    <Fact>
    Public Sub AQueuedReportWaitsInTheTaskQueueUntilItsMessageIsProcessed()
        Dim definition = Manager(270011, "queued<storeNum>.csv")
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.Task)}-1")
            queue.Formatter = New BinaryMessageFormatter()
            Try
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
            Dim queued = CachedReportService.CreateReportsQueued(New List(Of IReportProvider) From {Sales(definition)}, Ann, False).Single()
            Assert.Equal(CachedReport.CachedReportStatus.Queued, CachedReportService.GetCachedReportByID(queued.CachedReportID).ReportStatus)
            Dim message = DirectCast(queue.Receive(TimeSpan.FromSeconds(10)).Body, ReportMessage)
            Assert.True(New CachedReportService().ProcessQueuedReport(message.ReportProvider, message.User, message.ProcessId, message.Hide, New TaskController()))
        End Using
        Dim stored = CachedReportService.GetCachedReportByID(CLng(Sql("SELECT CachedReportID FROM CachedReport WHERE XsltManagerId = 270011")))
        Assert.Equal("Ready queued27001.csv", $"{stored.ReportStatus} {stored.Title}")
        Assert.Equal("Coffee=12.5;Tea=3;", IO.File.ReadAllText(stored.OutputFile))
    End Sub

    <Fact>
    Public Sub UnknownCachedReportIsNothing()
        Assert.Null(CachedReportService.GetCachedReportByID(279999))
    End Sub

End Class
