Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.DataValidation

''' <summary>
''' Tests of the validation services against rows seeded for entity 35500, with ids in the 355000
''' block.
''' </summary>
Public Class DataLayerJobTests

    ''' <summary>
    ''' Two summaries are seeded on 14 December. 355001 at 12:00 has gross 110, tax 10, net 100, 2
    ''' customers and clerk 355009, with a discount of 4 and a void of 7 for 2. 355002 at 13:00 has
    ''' gross 55, tax 5, net 50 and clerk 355008, with a promo of 3 and a refund. A Delivery355
    ''' sales item of 20 for 4 is added.
    ''' </summary>
    Private Shared Sub SeedTransactions()
        ' Child rows keyed by summary id are cleared by the two ids before the store's summaries,
        ' days and shifts go.
        Sql("DELETE FROM TransactionDiscount WHERE TransactionSummaryID IN (355001, 355002); DELETE FROM TransactionPromo WHERE TransactionSummaryID IN (355001, 355002); " &
            "DELETE FROM TransactionSalesItemVoid WHERE TransactionSummaryID IN (355001, 355002); DELETE FROM TransactionRefund WHERE TransactionSummaryID IN (355001, 355002); " &
            "DELETE FROM TransactionSummary WHERE EntityID = 35500; DELETE FROM TransactionSalesItem WHERE EntityID = 35500; DELETE FROM MXDay WHERE EntityID = 35500; DELETE FROM MXShift WHERE EntityID = 35500; " &
            "INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay) VALUES (35500, '2026-12-14 06:00', '2026-12-14 23:00', '2026-12-14'); " &
            "INSERT INTO TransactionSummary (TransactionSummaryID, EntityID, TransactionDate, GrossSales, Tax, NetSales, CustomerCount, ClerkID) VALUES " &
            "(355001, 35500, '2026-12-14 12:00', 110, 10, 100, 2, 355009), (355002, 35500, '2026-12-14 13:00', 55, 5, 50, 1, 355008); " &
            "INSERT INTO TransactionDiscount (TransactionSummaryID, Amount, Quantity) VALUES (355001, 4, 1); INSERT INTO TransactionPromo (TransactionSummaryID, Amount, Quantity) VALUES (355002, 3, 1); " &
            "INSERT INTO TransactionSalesItemVoid (TransactionSummaryID, Amount, Quantity) VALUES (355001, 7, 2); INSERT INTO TransactionRefund (TransactionSummaryID) VALUES (355002); " &
            "INSERT INTO TransactionSalesItem (EntityID, SalesItemType, Sales_Incl_GST, Quantity, TransactionTime) VALUES (35500, 'Delivery355', 20, 4, '2026-12-14 12:00')")
    End Sub

    ''' <summary>
    ''' Each detail string is spliced in as "type id, expected amount, expected quantity", e.g.
    ''' "355010, 165, 2". With no details, only the validation row with status 2 and the detail
    ''' types are written.
    ''' </summary>
    Private Shared Sub SeedValidation(validationID As Long, validationType As Integer, ParamArray details() As String)
        ' REPLACE keeps the eight detail types present under fixed ids whether or not they already
        ' exist.
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = " & validationID & "; DELETE FROM Validation WHERE ValidationID = " & validationID & "; " &
            "INSERT INTO Validation (ValidationID, EntityID, TransactionDate, BusinessDay, ClerkID, ValidationType, Status) VALUES (" & validationID & ", 35500, '2026-12-14 15:00', '2026-12-14', 355009, " & validationType & ", 2); " &
            "REPLACE INTO ValidationDetailType (ValidationDetailTypeID, Code, Visible) VALUES (355010, 'GrossSalesTotal', TRUE), (355011, 'TaxTotal', TRUE), (355012, 'DiscountTotal', TRUE), " &
            "(355013, 'PromoTotal', TRUE), (355014, 'VoidTotal', TRUE), (355015, 'RefundTotal', TRUE), (355016, 'Delivery355', TRUE), (355017, 'NetSalesTotal', TRUE)")
        For Each detail In details
            Sql("INSERT INTO ValidationDetail (ValidationID, ValidationDetailTypeID, ExpectedAmount, ExpectedQuantity) VALUES (" & validationID & ", " & detail & ")")
        Next
    End Sub

    ''' <summary>
    ''' Renders each detail as "type amount/quantity status" in type-id order, with amounts cast to
    ''' whole numbers, so one string compares every recorded total.
    ''' </summary>
    Private Shared Function Amounts(validationID As Long) As String
        Return CStr(Sql("SELECT GROUP_CONCAT(CONCAT(d.ValidationDetailTypeID, ' ', CAST(d.Amount AS SIGNED), '/', CAST(d.Quantity AS SIGNED), ' ', d.Status) ORDER BY d.ValidationDetailTypeID SEPARATOR ', ') FROM ValidationDetail d WHERE d.ValidationID = " & validationID))
    End Function

    <Fact>
    Public Sub DayValidationRecordsEachTotalOfTheDaysTransactions()
        SeedTransactions()
        ' The expected values equal the day's actual totals: gross 110 + 55 = 165 over 2, tax 15,
        ' refund 55 (the gross of the refunded 355002) and the delivery item's 20 for 4.
        SeedValidation(355020, 1, "355010, 165, 2", "355011, 15, 2", "355012, 4, 1", "355013, 3, 1", "355014, 7, 2", "355015, 55, 1", "355016, 20, 4")
        Assert.True(ValidateService.ValidateDay(New Validation With {.ValidationID = 355020, .EntityID = 35500, .BusinessDay = #12/14/2026#}))
        ' Every detail ends with status 0, and the validation row itself moves from the seeded
        ' status 2 to 0.
        Assert.Equal("355010 165/2 0, 355011 15/2 0, 355012 4/1 0, 355013 3/1 0, 355014 7/2 0, 355015 55/1 0, 355016 20/4 0", Amounts(355020))
        Assert.Equal(0, CInt(Sql("SELECT Status FROM Validation WHERE ValidationID = 355020")))
    End Sub

    <Fact>
    Public Sub CashierValidationRecordsTheTotalsOfItsShift()
        SeedTransactions()
        ' The shift ends at 15:00 for clerk 355009, so only summary 355001 counts; the promo shows
        ' 0/0 because it belongs to 355002.
        Sql("INSERT INTO MXShift (EntityID, ShiftOpen, ShiftClose, BusinessDay, RegisterID, ClerkID) VALUES (35500, '2026-12-14 06:00', '2026-12-14 15:00', '2026-12-14', 1, 355009)")
        SeedValidation(355021, 2, "355010, 110, 1", "355011, 10, 1", "355012, 4, 1", "355013, 0, 0", "355017, 100, 2")
        Assert.True(ValidateService.ValidateCashier(New Validation With {.ValidationID = 355021, .EntityID = 35500, .TransactionDate = #12/14/2026 3:00:00 PM#, .ClerkID = 355009}))
        ' Net sales read 100 for 2, matching that summary's customer count, while gross reads 110
        ' for 1.
        Assert.Equal("355010 110/1 0, 355011 10/1 0, 355012 4/1 0, 355013 0/0 0, 355017 100/2 0", Amounts(355021))
    End Sub

    <Fact>
    Public Sub EndOfDayChecksumMatchingThePolledDaySucceeds()
        SeedTransactions()
        ' No details are seeded: the checksum step compares the polled DayValidation row with the
        ' day's transactions.
        SeedValidation(355022, 0)
        Sql("DELETE FROM DayValidation WHERE EntityID = 35500; INSERT INTO DayValidation (EntityID, BusinessDay, ChecksumDebitTotal, ChecksumTranCount) VALUES (35500, '2026-12-14', 165, 2)")
        DayValidationService.ValidateCFAEODCheckSum(New Validation With {.ValidationID = 355022, .EntityID = 35500, .BusinessDay = #12/14/2026#})
        Assert.Equal(CInt(ValidationStatus.QUAREBEXCheckSumSuccess) & " Day Validation Successful.", Sql("SELECT CONCAT(Status, ' ', Notes) FROM Validation WHERE ValidationID = 355022"))
        Dim result = DayValidationService.GetDayValidationResult(35500, #12/14/2026#)
        ' The polled 165 over 2 equals the two summaries' gross sales added together and their
        ' count.
        Assert.Equal("165 2 165 2", String.Format("{0:0} {1} {2:0} {3}", result.ChecksumDebitTotal, result.ChecksumTranCount, result.TotalCheckSumAmount, result.TotalCheckSumCount))
    End Sub

    <Fact>
    Public Sub EndOfDayChecksumOfADayThePosNeverSentFails()
        ' Without SeedTransactions and with the DayValidation rows removed, the validation gets
        ' the failed status and the note "No Validation Result.".
        SeedValidation(355023, 0)
        Sql("DELETE FROM DayValidation WHERE EntityID = 35500")
        DayValidationService.ValidateCFAEODCheckSum(New Validation With {.ValidationID = 355023, .EntityID = 35500, .BusinessDay = #12/14/2026#})
        Assert.Equal(CInt(ValidationStatus.QUAREBEXCheckSumFailed) & " No Validation Result.", Sql("SELECT CONCAT(Status, ' ', Notes) FROM Validation WHERE ValidationID = 355023"))
    End Sub

    <Fact>
    Public Sub PosDetailTypeIsAddedOnceAndItsDetailIsStoredThenUpdated()
        ' Removing the POS's types first makes the first TranslateType find no existing type.
        Sql("DELETE FROM ValidationDetail WHERE ValidationID = 355024; DELETE FROM ValidationDetailType WHERE PollPOSID = 355025")
        ' The first call returns Nothing yet adds the type; the second call finds the row the
        ' first one added.
        Assert.Null(ValidationDetailTypeService.TranslateType(355025, "GiftCards", "Gift cards"))
        Dim typeID = ValidationDetailTypeService.TranslateType(355025, "GiftCards", "Gift cards").ValidationDetailTypeID.Value
        Assert.Equal("Gift cards", ValidationDetailTypeService.GetByID(typeID).Description)
        Assert.True(ValidationDetailService.Insert(New ValidationDetail With {.ValidationDetailID = 355024, .ValidationID = 355024, .ValidationDetailTypeID = typeID, .ExpectedAmount = 30D, .ExpectedQuantity = 3D}))
        ' Update and UpdateStatus each report one row changed. The read-back takes Code from the
        ' detail type and Amount, Quantity and Status from the detail.
        Assert.Equal(1, ValidationDetailService.Update(New ValidationDetail With {.ValidationDetailID = 355024, .ValidationID = 355024, .ValidationDetailTypeID = typeID, .ExpectedAmount = 30D, .ExpectedQuantity = 3D, .Amount = 25D, .Quantity = 2D}))
        Assert.Equal(1, ValidationDetailService.UpdateStatus(355024, CShort(Validation.StatusEnum.Invalid)))
        Dim detail = ValidationDetailService.GetDetailsByValidationIdDetailTypeId(355024, CInt(typeID))
        Assert.Equal("GiftCards 25 2 Invalid", String.Format("{0} {1:0} {2:0} {3}", detail.Code, detail.Amount, detail.Quantity, detail.Status))
        Assert.Single(ValidationDetailService.ListValidationDetails(355024))
    End Sub

End Class
