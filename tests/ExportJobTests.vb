''' <summary>Exports: export logs, SAP sequence numbers, sales by tender type and the accounting exports.</summary>
Public Class ExportJobTests

    <Fact>
    Public Sub AnExportLogIsStoredFoundByUserAndStatusAndMoved()
        Sql("DELETE FROM ExportLog WHERE UserID = 220001")
        Dim exportLogID As Integer = 0
        ExportLogService.Insert(220001, "Export Tester", ExportLogService.ExportTaskStatus.Started, exportLogID)
        Assert.NotEqual(0, exportLogID)
        Assert.NotNull(ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Started))

        Assert.Equal(1, ExportLogService.UpdateStatus(exportLogID, ExportLogService.ExportTaskStatus.Ended))
        Assert.Null(ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Started))
        Assert.NotNull(ExportLogService.FindByUserIDStatus(220001, ExportLogService.ExportTaskStatus.Ended))
    End Sub

    <Fact>
    Public Sub TheSAPSequenceNumberGoesUpByOneEachCall()
        Sql("DELETE FROM SAPSequenceNo WHERE SequenceType = 3")
        Sql("INSERT INTO SAPSequenceNo (SequenceType, SeqNo) VALUES (3, 220040)")
        Assert.Equal(220041L, SAPSequenceNoService.GetSAPSequenceNo(SAPSequenceNoService.sapSequenceNumber.Breeze_Consolidated))
        Assert.Equal(220042L, SAPSequenceNoService.GetSAPSequenceNo(SAPSequenceNoService.sapSequenceNumber.Breeze_Consolidated))
    End Sub

    <Fact>
    Public Sub SalesAreTotalledByTenderTypeForTheEntityAndDates()
        Sql("DELETE FROM TransactionPayment WHERE TransactionSummaryID BETWEEN 220100 AND 220199")
        Sql("DELETE FROM TransactionSummary WHERE TransactionSummaryID BETWEEN 220100 AND 220199")
        Sql("DELETE FROM PaymentType WHERE PaymentTypeID IN (22010, 22011)")
        Sql("INSERT INTO PaymentType (PaymentTypeID, PollPOSID, Code, Description) VALUES (22010, 220001, 'CASH220', 'Cash'), (22011, 220001, 'CARD220', 'Card')")
        Sql("INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate) VALUES (220100, 22001, '2026-03-02 10:00'), (220101, 22001, '2026-03-02 12:00'), (220102, 22001, '2026-04-02 12:00'), (220103, 22002, '2026-03-02 12:00')")
        Sql("INSERT INTO TransactionPayment (TransactionSummaryID, PaymentTypeID, Amount, Quantity) VALUES (220100, 22010, 10, 1), (220101, 22010, 5.5, 1), (220101, 22011, 20, 1), (220102, 22010, 100, 1), (220103, 22010, 100, 1)")

        Dim ds As DataSet = TenderTypeSalesExportService.GetSalesTenderTypes(22001, #3/1/2026#, #3/31/2026#)

        Dim rows = ds.Tables("table0").Rows.Cast(Of DataRow)().ToList()
        Assert.Equal({"CASH220", "CARD220"}, rows.Select(Function(r) CStr(r("Code"))).ToArray())
        Assert.Equal({15.5D, 20D}, rows.Select(Function(r) CDec(r("Amount"))).ToArray())
    End Sub

End Class
