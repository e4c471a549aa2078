Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.BaseSystem.Polling

' Jobs of POS polling and the sales it stores, each through the program's own entry; rows seeded here use entity ids 16000-16999 and other ids 160000-169999.
Public Class PollingJobTests

    <Fact>
    Public Sub PolledTransactionIsStoredOnceAndASecondOfTheSameIsRefused()
        Sql("DELETE FROM PolledDataTransactionHeader WHERE EntityID = 16000")
        For Each expected In {True, False}
            Dim transaction = DataUtility.BeginTransaction()
            Assert.Equal(expected, PolledDataTransactionService.CheckUniqueAndInsert(16000, 160000, 2, #12/14/2026 10:15:00 AM#, #12/14/2026#, 1, True, transaction))
            DataUtility.CommitTransaction(transaction)
        Next
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM PolledDataTransactionHeader WHERE EntityID = 16000 AND POSTransactionID = 160000"))
    End Sub

    <Fact>
    Public Sub UniqueMessageProcessingOutsideATransactionIsRefused()
        Assert.Throws(Of MMS.Utilities.MxException)(Sub() PolledDataTransactionService.BeginUniqueMessageProcessing("PJ160001", Nothing))
    End Sub

    <Fact>
    Public Sub LeasedMachineRetrievesItsStoresPosCommandAndTheResponseIsReadBack()
        Sql("DELETE FROM SessionCommandResponse WHERE EntityID = 16001; DELETE FROM SessionCommand WHERE EntityID = 16001; DELETE FROM Session WHERE MachineID = '160001'; " &
            "REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16001, '1', TRUE)")
        Assert.NotNull(SessionService.CreateLease("160001", "LiveLink", "K160001", 30, "127.0.0.1", "5.1"))
        SessionService.ActivateService("160001", SessionServiceType.LiveLink, 16001)
        Assert.Equal(1, SessionService.SendPosCommand(16001, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        Dim message = SessionService.RetrieveMessage("160001", "LiveLink").Tables(0).Rows.Cast(Of DataRow)().Single()
        Assert.Equal("iPOSStaffUpdate", message("CommandType"))
        Dim commandId = CInt(message("SessionCommandID"))
        Dim response As New SessionCommandResponse With {.SessionCommandID = commandId, .EntityID = 16001, .MachineID = 160001, .ResponseID = 160002, .ResponseDate = #12/14/2026 10:00:00 AM#, .Response = "Staff updated", .Status = 1}
        Assert.True(SessionService.AddResponseIfNotExists(response))
        Assert.Equal("Staff updated", SessionService.GetLastResponse(commandId).Response)
    End Sub

    <Fact>
    Public Sub PosCommandIsNotSentToAStoreThatIsNotOnIpos()
        Sql("DELETE FROM SessionCommand WHERE EntityID = 16002; REPLACE INTO PollConfiguration (EntityID, POSSystem, AllowPOSStaffUpdate) VALUES (16002, '7', TRUE)")
        Assert.Equal(-1, SessionService.SendPosCommand(16002, SessionService.IposCommandType.iPOSStaffUpdate.ToString(), 0))
        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM SessionCommand WHERE EntityID = 16002"))
    End Sub

End Class
