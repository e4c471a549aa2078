Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

' The host's part: the library runs inside a web application and a task server that are not in
' this repository. This console program reads its settings, calls the library's real classes
' and prints what comes back.
Module Program

    Sub Main()
        Dim setting As String = ConfigurationManager.AppSettings("ReportDateSetting")
        Dim startTime, endTime As DateTime
        DateTimeService.GetDateInterval(DateTime.Today, setting, startTime, endTime)
        Console.WriteLine("{0}: {1:yyyy-MM-dd} to {2:yyyy-MM-dd}", setting, startTime, endTime)

        ' A currency through IoC and the data path (SQL Server stand-in, MariaDB); added once if missing.
        Dim code As String = ConfigurationManager.AppSettings("CurrencyCode")
        Dim currencies As ICurrencyService = IoC.Resolve(Of ICurrencyService)()
        If currencies.GetCurrencyId(code) = 0 Then
            CurrencyService.InsertCurrency(code, ConfigurationManager.AppSettings("CurrencyTitle"), 1, 1, ConfigurationManager.AppSettings("CurrencySymbol"))
        End If
        Dim currencyId As Long = currencies.GetCurrencyId(code)
        Dim info = currencies.GetByCurrencyId(currencyId)
        Console.WriteLine("Currency {0}: id {1}, symbol {2}", info.CurrencyCode, currencyId, info.Symbol)
    End Sub

End Module
