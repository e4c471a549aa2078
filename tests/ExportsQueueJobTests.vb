Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.Data
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues

' An event raised queues the export tasks registered for it; the test does the task server's part.
' Seeded ids: entity 790, others 7900-7999.
Public Class ExportsQueueJobTests

    ''' <summary>
    ''' This is the target folder of both seeded tasks. The constructor deletes it, so the file
    ''' checks read only this test's output.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "exportsq-7900")

    ''' <summary>
    ''' Opens export queue 7, the QueueNumber of both tasks, with the binary formatter so message
    ''' bodies can be cast to IMxMessage.
    ''' </summary>
    Private Shared Function OpenQueue() As MessageQueue
        Return New MessageQueue($"{MessageUtility.QueuePath(MxQueueType.ExportQueue)}-7") With {.Formatter = New BinaryMessageFormatter()}
    End Function

    ''' <summary>
    ''' Takes the next message, waiting up to 10 seconds; Receive throws MessageQueueException on
    ''' timeout. It then runs the message as the task server would and returns the action's result.
    ''' </summary>
    Private Shared Function Process(ByVal queue As MessageQueue) As ActionResult
        Dim message = queue.Receive(TimeSpan.FromSeconds(10))
        Return DirectCast(message.Body, IMxMessage).PerformAction(message, Nothing)
    End Function

    Public Sub New()
        If IO.Directory.Exists(_folder) Then IO.Directory.Delete(_folder, True)
        ' Drains export queue 7 so messages left by earlier tests are never processed here.
        ' Receive with a zero timeout throws MessageQueueException once the queue is empty, and
        ' that ends the loop.
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.ExportQueue)}-7")
            Try
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
        End Using
        ' Definition 7900 runs qryMMSXSLTManager_SelectByName with @xsltName set to its own name,
        ' so the result is its own row and the script writes 'Export 7900'. Task 7900 is on event
        ' 41 with no delay; task 7901 is on event 39 with a 3600-second delay. Both export
        ' definition 7900 for entity 790 into the folder. The file name export<entityID>.xml
        ' becomes export00790.xml for entity 790.
        Sql("REPLACE INTO Entity (EntityID, Entity) VALUES (790, 'Exports Store');" &
            "REPLACE INTO XSLTManager (XSLTManagerID, Name, StoredProcedure, FileName) VALUES (7900, 'Exports queue 7900', 'qryMMSXSLTManager_SelectByName', 'export<entityID>.xml');" &
            "DELETE FROM XSLTManagerDetails WHERE XSLTManagerID = 7900; DELETE FROM XSLTManagerScripts WHERE XSLTManagerID = 7900;" &
            "INSERT INTO XSLTManagerDetails (XSLTManagerID, Name, Type, TestValue) VALUES (7900, '@xsltName', 'ExportDefinition', 'Exports queue 7900');" &
            "INSERT INTO XSLTManagerScripts (XSLTManagerScriptID, XSLTManagerID, Script) VALUES (7900, 7900, '<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:output method=""text""/>" &
            "<xsl:template match=""/"">Export <xsl:value-of select=""Root/tbResults/XSLTManagerID""/></xsl:template></xsl:stylesheet>');" &
            $"REPLACE INTO TaskXSLTExport (TaskXSLTExportID, TaskName, ServerDirectory, EventID, QueueNumber, DelaySeconds) VALUES (7900, 'Exports now', '{_folder}', 41, 7, 0), (7901, 'Exports later', '{_folder}', 39, 7, 3600);" &
            "DELETE FROM TaskXSLTExportManager WHERE TaskXSLTExportID IN (7900, 7901); INSERT INTO TaskXSLTExportManager VALUES (7900, 7900), (7901, 7900);" &
            "DELETE FROM TaskXSLTExportEntity WHERE TaskXSLTExportID IN (7900, 7901); INSERT INTO TaskXSLTExportEntity VALUES (7900, 790), (7901, 790);" &
            "DELETE FROM XSLTQueueExport WHERE TaskXSLTExportID IN (7900, 7901)")
    End Sub

    <Fact>
    Public Sub RaisedEventQueuesItsExportWhoseMessageWritesTheFile()
        Using queue = OpenQueue()
            EventDrivenHandlerService.RaiseQueueEvent(790, EventDrivenType.ResetDailyStockRecalculation, #12/14/2026#, False)
            ' Before processing, the queued export row of task 7900 waits as ReadyToProcess.
            Assert.Equal(CLng(TaskQueueMessageStatus.ReadyToProcess), CLng(Sql("SELECT Status FROM XSLTQueueExport WHERE TaskXSLTExportID = 7900 AND EntityID = 790")))
            Assert.Equal(ActionResult.Success, Process(queue))
        End Using
        Assert.Equal("Export 7900", IO.File.ReadAllText(IO.Path.Combine(_folder, "export00790.xml")))
        Assert.Equal(CLng(TaskQueueMessageStatus.Processed), CLng(Sql("SELECT Status FROM XSLTQueueExport WHERE TaskXSLTExportID = 7900 AND EntityID = 790")))
    End Sub

    <Fact>
    Public Sub FailedExportIsRetriedThroughTheDelayQueueThenFails()
        ' A directory under /dev/null cannot be created, so the write fails. One retry with no
        ' interval is allowed.
        Sql("UPDATE TaskXSLTExport SET ServerDirectory = '/dev/null/exports', RetriesCount = 1, RetryIntervalSeconds = 0 WHERE TaskXSLTExportID = 7900")
        Using queue = OpenQueue()
            EventDrivenHandlerService.RaiseQueueEvent(790, EventDrivenType.ResetDailyStockRecalculation, #12/14/2026#, False)
            ' The first failure is handled: the message reports Success, and the row goes to
            ' status 0 with RetryCount 1.
            Assert.Equal(ActionResult.Success, Process(queue))
            Assert.Equal("0 1", Sql("SELECT CONCAT(Status, ' ', RetryCount) FROM XSLTQueueExport WHERE TaskXSLTExportID = 7900"))
            ' The wait lets the zero-second retry interval pass before ProcessDelayMessage puts
            ' the retry back on queue 7.
            Threading.Thread.Sleep(1000)
            Common.IoC.Resolve(Of Exports.Interfaces.IExportsQueue)().ProcessDelayMessage()
            ' With the one retry used up, the second run reports Failure and the row ends Failed.
            Assert.Equal(ActionResult.Failure, Process(queue))
        End Using
        Assert.Equal(CLng(TaskQueueMessageStatus.Failed), CLng(Sql("SELECT Status FROM XSLTQueueExport WHERE TaskXSLTExportID = 7900")))
    End Sub

    <Fact>
    Public Sub KeyedRaiseQueuesItsExportAsDelayed()
        ' This overload passes keys, and the 7900 is stored as the row's LongKey. Task 7901 has a
        ' 3600-second delay, so its row sits in status 0 and no message is processed here.
        EventDrivenHandlerService.RaiseQueueEvent(790, EventDrivenType.SafetyStockUpdatedVendor, #12/14/2026#, 0, 7900, String.Empty)
        Assert.Equal("0 7900", Sql("SELECT CONCAT(Status, ' ', LongKey) FROM XSLTQueueExport WHERE TaskXSLTExportID = 7901 AND EntityID = 790"))
    End Sub

    <Fact>
    Public Sub ExportRaisedByItsTaskIsQueuedAtOnceForItsStores()
        Using queue = OpenQueue()
            ' Raising task 7901 directly queues it at once despite its delay. True is returned,
            ' and the message writes the same file as the event path.
            Assert.True(EventDrivenHandlerService.RaiseExportQueueEvent(7901, New ExportQueueParameter(), True))
            Assert.Equal(ActionResult.Success, Process(queue))
        End Using
        Assert.Equal("Export 7900", IO.File.ReadAllText(IO.Path.Combine(_folder, "export00790.xml")))
        Assert.Equal(CLng(TaskQueueMessageStatus.Processed), CLng(Sql("SELECT Status FROM XSLTQueueExport WHERE TaskXSLTExportID = 7901 AND EntityID = 790")))
    End Sub

    <Fact>
    Public Sub ExportRaisedForAnUnknownTaskQueuesNothing()
        ' No task 7999 is seeded, so nothing is queued and False comes back.
        Assert.False(EventDrivenHandlerService.RaiseExportQueueEvent(7999, New ExportQueueParameter(), True))
    End Sub

End Class
