Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' Jobs of the program from its start: each resolves or calls a service, which runs its data class's
' procedure through the SQL Server stand-in on MariaDB (db/); rows are seeded here.
Public Class JobTests

    <Fact>
    Public Sub CurrencyInsertedIsFoundByCodeAndById()
        Assert.Equal(1, CurrencyService.InsertCurrency("SEK", "Swedish krona", 0.09, 0.09, "kr"))
        Dim currencies = IoC.Resolve(Of ICurrencyService)()
        Dim info = currencies.GetByCurrencyId(currencies.GetCurrencyId("SEK"))
        Assert.Equal({"SEK", "kr"}, {info.CurrencyCode, info.Symbol})
    End Sub

End Class
