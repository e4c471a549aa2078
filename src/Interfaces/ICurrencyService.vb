Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface ICurrencyService
        ''' <summary>
        ''' Lookups by merchant code or by ID return CurrencyInfo, while GetCurrencyId maps a code
        ''' to a Long.
        ''' </summary>
        Function GetByMerchantCurrencyCode(merchantCurrencyCode As String) As CurrencyInfo
        Function GetCurrencyId(currencyCode As String) As Long
        Function GetByCurrencyId(currencyId As Long) As CurrencyInfo
    End Interface
End Namespace
