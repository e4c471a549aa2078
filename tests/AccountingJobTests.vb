Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data

' Jobs of the accounting, billing and fee services; seeded rows use entities 21000-21999 and keys 210000-219999.
Public Class AccountingJobTests

    <Fact>
    Public Sub NumberRangeLinkedToAnAccountsLinkFindsItForANumberInTheRange()
        Sql("DELETE FROM NumberRangeAccountsLink WHERE NumberRangeID = 210001; DELETE FROM NumberRange WHERE NumberRangeID = 210001")
        NumberRangeService.InsertNumberRange(New NumberRange With {.NumberRangeID = 210001, .NumberRangeTypeID = NumberRangeService.NumberRangeType.ExternalInvoice, .Description = "Acct invoices", .LowerLimit = "2100000", .UpperLimit = "2100999"})
        NumberRangeService.InsertNumberRangeAccountsLink(New NumberRangeAccountsLink With {.NumberRangeID = 210001, .AccountsLinkID = 210101})
        Assert.Equal(210101L, NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, 2100500))
    End Sub

    <Fact>
    Public Sub NumberOutsideEveryRangeHasNoAccountsLink()
        Assert.Equal(Long.MinValue, NumberRangeService.GetAccountsLinkID(NumberRangeService.NumberRangeType.ExternalInvoice, 2199999999L))
    End Sub

    <Fact>
    Public Sub ExternalInvoiceIsStoredWithTheAccountsLinkOfItsNumbersRange()
        Sql("DELETE FROM InvoiceReconciliation WHERE EntityID = 21001; DELETE FROM NumberRangeAccountsLink WHERE NumberRangeID = 210002; DELETE FROM NumberRange WHERE NumberRangeID = 210002; " &
            "INSERT INTO NumberRange (NumberRangeID, NumberRangeTypeID, LowerLimit, UpperLimit) VALUES (210002, 1, '2101000', '2101999'); INSERT INTO NumberRangeAccountsLink (NumberRangeID, AccountsLinkID) VALUES (210002, 210102)")
        Dim invoice As New Invoice(100D, 10D, 110D) With {.EntityID = 21001, .InvoiceNumber = "2101500", .OrderNumber = "210001", .IsExternal = True, .AccountsLinkID = Long.MinValue, .InvoiceDate = #12/7/2026#, .LineItems = New InvoiceReconciliationDetailList()}
        Assert.Equal(1, InvoiceService.InsertInvoice(invoice))
        Assert.Equal(210102L, CLng(Sql("SELECT AccountsLinkID FROM InvoiceReconciliation WHERE EntityID = 21001 AND InvoiceNumber = '2101500'")))
    End Sub

    <Fact>
    Public Sub ExternalInvoiceWhoseNumberIsNotANumberGetsNoAccountsLink()
        Sql("DELETE FROM InvoiceReconciliation WHERE EntityID = 21002")
        Dim invoice As New Invoice(100D, 10D, 110D) With {.EntityID = 21002, .InvoiceNumber = "INV-A", .OrderNumber = "210002", .IsExternal = True, .AccountsLinkID = Long.MinValue, .InvoiceDate = #12/7/2026#, .LineItems = New InvoiceReconciliationDetailList()}
        InvoiceService.InsertInvoice(invoice)
        Assert.Equal(Long.MinValue, invoice.AccountsLinkID)
    End Sub

    <Fact>
    Public Sub DirectDebitAccountsLinkIsStoredAndListed()
        Sql("DELETE FROM AccountsLink WHERE BankAccountTitle = 'Acct 21003'")
        Dim id = AccountsLinkService.InsertAccountsLink("DD", "First Bank", "Ann", "210003", "Fees", "062-000", "21003001", "N", "13", "Acct 21003", "Fees 21003", "210003", "Brinofen", "ACH", "091000019", "First Bank", "1210003", "1210003000", "09100001")
        Assert.True(id > 0)
        Dim listed = AccountsLinkService.ListAllAccountsLink().Tables(0).Select("AccountsLinkID = " & id).Single()
        Assert.Equal({"Acct 21003", "091000019"}, {listed("BankAccountTitle"), listed("ACH_ImmedDest")})
    End Sub

    <Fact>
    Public Sub TaxZoneIsStoredForItsExportEntity()
        Sql("DELETE FROM TaxZone WHERE ExportEntityID = 21004")
        Dim zone As New BusinessObjects.ExportAndImports.AccountExportTaxMapping With {.ExportEntityID = 21004, .AccSystemID = 210004, .ItemMappingLevel = 1, .ItemMappingID = 210005, .TaxZoneDesc = "Acct zone 21004", .AccountName = "GST", .AccountNumber = "2-1004", .TaxTypeID = 210006, .TaxRate = 0.1D, .TaxMappingTypeID = 1}
        Assert.Equal(1, Services.ExportAndImports.TaxZoneService.InsertTaxZone(zone))
        Assert.Equal(1, Services.ExportAndImports.TaxZoneService.CheckTaxZoneExists("Acct zone 21004"))
    End Sub

    <Fact>
    Public Sub FeeTotalsOfAMonthAreSummedPerEntityAndMovedToAnotherDirectDebitBatch()
        Sql("DELETE FROM TransactionFeeTotal WHERE EntityID = 21005; INSERT INTO TransactionFeeTotal (TransactionFeeTotalID, EntityID, FiscalYear, CalendarMonth, TransactionDate, FeeTotal, TransactionDirectDebitTotalID) VALUES " &
            "(210020, 21005, '2190', '12', '2190-12-07', 50, 210030), (210021, 21005, '2190', '12', '2190-12-14', 30, 210030), (210022, 21005, '2190', '11', '2190-11-30', 99, 210030)")
        Dim month = TransactionFeeTotalService.GetRemittByFYMonth("2190", "12").Tables(0).Select("EntityID = 21005").Single()
        Assert.Equal(80D, CDec(month("FeeTotal")))
        Assert.Equal(1, TransactionFeeTotalService.ReprocessDirectDebit(210021, 210031))
        Assert.Equal(210031L, CLng(Sql("SELECT TransactionDirectDebitTotalID FROM TransactionFeeTotal WHERE TransactionFeeTotalID = 210021")))
    End Sub

End Class
