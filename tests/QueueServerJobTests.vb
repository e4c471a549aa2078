Imports System.Messaging
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Services.BaseSystem.ServerManager

' The task server's own bookkeeping: the server and queue tokens, the inventory queue of a store, the queue monitor.
' Seeded ids: entities 25000-25999, others 250000-259999; server instance and queue number 25.
Public Class QueueServerJobTests

    ''' <summary>
    ''' Instance 25 starts with no token holder and a queue row left by a different last holder.
    ''' Taking the token must delete that row, and a queue token then stays with its first caller
    ''' until it is released.
    ''' </summary>
    <Fact>
    Public Sub ServerTakesTheFreeTokenClearsTheSeniorServersQueuesAndHoldsItsQueueUntilReleased()
        Dim machine = Environment.MachineName
        ' REPLACE resets instance 25, and the LIKE delete removes every queue row with the test's
        ' prefix, so each run starts from the same state.
        Sql("REPLACE INTO ServerManager (InstanceNo, TokenHolder, LastTokenHolder) VALUES (25, NULL, 'QUEUES-OLD-25'); DELETE FROM QueueManager WHERE FQQueueName LIKE 'queues-25-%';" &
            "INSERT INTO QueueManager (FQQueueName, QueueServer, InstanceNo, TokenTime) VALUES ('queues-25-left', 'QUEUES-OLD-25', 25, NOW())")
        ' GetToken returns the holder's name through this ByRef argument whether or not it
        ' succeeds.
        Dim holder As String = Nothing
        Assert.True(ServerManagerToken.GetToken(True, 25, holder))
        Assert.Equal(machine, holder)
        ' Row 'queues-25-left' belonged to the previous holder and must be gone once this machine
        ' holds the token.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM QueueManager WHERE FQQueueName = 'queues-25-left'")))
        Assert.True(QueueManagerService.GetToken("queues-25-a", machine, 25))
        ' While this machine holds the queue token, a server on instance 26 is refused. The
        ' release on the next line lets that server take it.
        Assert.False(QueueManagerService.GetToken("queues-25-a", "QUEUES-OTHER-25", 26))
        QueueManagerService.ReleaseToken("queues-25-a")
        Assert.True(QueueManagerService.GetToken("queues-25-a", "QUEUES-OTHER-25", 26))
        Assert.True(ServerManagerToken.RelinquishToken(True, 25))
        ' After relinquishing, the row must have no holder, ShutDown 1 and this machine as
        ' LastTokenHolder, all checked through one CONCAT.
        Assert.Equal("1 " & machine, Sql("SELECT CONCAT(ShutDown, ' ', LastTokenHolder) FROM ServerManager WHERE InstanceNo = 25 AND TokenHolder IS NULL"))
    End Sub

    ''' <summary>
    ''' Instance 26 is held by another machine name, so GetToken fails and reports that name as the
    ''' holder.
    ''' </summary>
    <Fact>
    Public Sub TokenHeldByAnotherServerIsRefused()
        Sql("REPLACE INTO ServerManager (InstanceNo, TokenHolder, LastTokenHolder) VALUES (26, 'QUEUES-OTHER-26', 'QUEUES-OTHER-26')")
        Dim holder As String = Nothing
        Assert.False(ServerManagerToken.GetToken(False, 26, holder))
        Assert.Equal("QUEUES-OTHER-26", holder)
    End Sub

    <Fact>
    Public Sub StoreInventoryQueueIsItsOwnSettingElseSpreadOverTheQueueCount()
        ' Both settings default to '0'. The template value 27 applies to store 25000 and the queue
        ' count 4 to store 25001, while store 25002 has neither.
        Sql($"DELETE FROM ConfigurationSetting WHERE ConfigurationEnum IN ({CInt(ConfigurationEnum.InventoryQueueNumber)}, {CInt(ConfigurationEnum.InventoryQueueCount)}); DELETE FROM ConfigurationSettingValue WHERE ConfigurationSettingID IN (250000, 250001);" &
            "DELETE FROM ConfigurationEntityTemplate WHERE ConfigurationTemplateID IN (250000, 250001);" &
            $"INSERT INTO ConfigurationSetting (ConfigurationSettingID, ConfigurationEnum, Value) VALUES (250000, {CInt(ConfigurationEnum.InventoryQueueNumber)}, '0'), (250001, {CInt(ConfigurationEnum.InventoryQueueCount)}, '0');" &
            "INSERT INTO ConfigurationSettingValue (ConfigurationSettingID, ConfigurationTemplateID, Value) VALUES (250000, 250000, '27'), (250001, 250001, '4');" &
            "INSERT INTO ConfigurationEntityTemplate (ConfigurationTemplateID, EntityID) VALUES (250000, 25000), (250001, 25001)")
        ' The cached values are cleared so that the settings just seeded are read rather than
        ' older ones.
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.InventoryQueueNumber)
        ConfigurationService.ClearConfigurationCache(ConfigurationEnum.InventoryQueueCount)
        ' 25000 uses its own setting, 27. For 25001 the count is 4, so 25001 Mod 4 + 1 = 1 + 1 =
        ' 2. Store 25002 has a count of 0 and gets queue 1.
        Assert.Equal({27, 25001 Mod 4 + 1, 1}, {MxMessageHelper.GetInventoryQueueNumber(25000), MxMessageHelper.GetInventoryQueueNumber(25001), MxMessageHelper.GetInventoryQueueNumber(25002)})
    End Sub

    <Fact>
    Public Sub MonitorRecordsTheAgeOfTheOldestWaitingMessageAndRethrowsCounterErrors()
        ' The queue is emptied and then given one message, so that message is the oldest one
        ' waiting.
        Dim path = $"{MessageUtility.QueuePath(MxQueueType.Data)}-25"
        Using queue = MessageUtility.OpenQueue(path)
            Try
                Do
                    queue.Receive(TimeSpan.Zero)
                Loop
            Catch ex As MessageQueueException
            End Try
            queue.Send(New Message("waiting", New XmlMessageFormatter()))
        End Using
        ' Keeps the part after the first backslash and removes "private$\", so a path of the form
        ' machine\private$\name gives just the name stored in QueueMonitor.
        Dim queueName = path.Substring(path.IndexOf("\") + 1).Replace("private$\", "")
        Sql($"DELETE FROM QueueMonitor WHERE CounterName LIKE 'Queues 25%'; INSERT INTO QueueMonitor (MachineName, QueueName, Timeout, CounterName, LogEnabled) VALUES ('.', '{queueName}', 500, 'Queues 25 data', TRUE)")
        ' Waiting just over a second makes the recorded age at least 1, which the pattern below
        ' requires by rejecting a leading 0.
        Threading.Thread.Sleep(1100)
        QueueMonitorService.TrackOldestMessages()
        Assert.Matches("^Oldest message found in these queues has been waiting for [1-9][0-9]* seconds$", CStr(Sql($"SELECT StatusMsg FROM QueueMonitor WHERE QueueName = '{queueName}'")))
        ' HandleQueueMonitorError rethrows the exception it is given, of the same type.
        Assert.Throws(Of InvalidOperationException)(Sub() QueueMonitorService.HandleQueueMonitorError(New InvalidOperationException("counter")))
    End Sub

End Class
