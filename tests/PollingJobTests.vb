Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.BaseSystem.Polling

' Jobs of POS polling and the sales it stores, each through the program's own entry; rows seeded here use entity ids 16000-16999 and other ids 160000-169999.
Public Class PollingJobTests

    <Fact>
    Public Sub StoresPollConfigurationIsUpdatedAndItsRegistersAreListed()
        Sql("DELETE FROM PollConfiguration WHERE EntityID = 16010; DELETE FROM PollPOSRegister WHERE EntityID = 16010; INSERT INTO PollConfiguration (PollConfigurationID, EntityID, POSSystem, IsPolled) VALUES (160010, 16010, '1', TRUE); " &
            "INSERT INTO PollPOSRegister (EntityID, PollPOSID, RegisterID, RegisterNumber) VALUES (16010, 1, 160012, 2), (16010, 1, 160011, 1)")
        Dim config = PollConfigurationService.GetPollConfigurationByEntity(16010)
        config.POSStoreCode = "PJ16010"
        config.AllowPOSProductUpdate = True
        config.Sched_Retries = 3
        Assert.Equal(1, PollConfigurationService.PollConfiguration_Update(config))
        Assert.Equal("1 PJ16010 1 3 1", Sql("SELECT CONCAT(POSSystem, ' ', POSStoreCode, ' ', AllowPOSProductUpdate, ' ', Sched_Retries, ' ', IsPolled) FROM PollConfiguration WHERE EntityID = 16010"))
        Assert.Equal(16010L, PollConfigurationService.GetPollConfiguration_ByPOSStoreCode("PJ16010").EntityID)
        Assert.Equal({160011L, 160012L}, PollPOSRegisterService.GetRegistersByEntityID(16010).Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CLng(r("RegisterID"))))
    End Sub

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
