' Implements ICurrencyService by forwarding each call to the shared CurrencyService methods, so
' code can depend on the interface instead of the static service. GetByCurrencyId maps onto
' CurrencyService.GetByID.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Public Class CurrencyServiceWrapper

    Implements ICurrencyService

    Public Function GetByMerchantCurrencyCode(merchantCurrencyCode As String) As CurrencyInfo Implements ICurrencyService.GetByMerchantCurrencyCode
        Return CurrencyService.GetByMerchantCurrencyCode(merchantCurrencyCode)
    End Function

    Public Function GetCurrencyId(currencyCode As String) As Long Implements ICurrencyService.GetCurrencyId
        Return CurrencyService.GetCurrencyId(currencyCode)
    End Function

    Public Function GetByCurrencyId(currencyId As Long) As CurrencyInfo Implements ICurrencyService.GetByCurrencyId
        Return CurrencyService.GetByID(currencyId)
    End Function

End Class
