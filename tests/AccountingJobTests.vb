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

End Class
