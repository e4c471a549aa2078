Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Enums

    ''' <summary>The events raised through EventDrivenHandlerService, by the IDs the code raises them with.</summary>
    Public Enum EventDrivenType As Short
        ''' <summary>
        ''' The values have gaps (6, 29, then 38 to 41), so members can't be found by position;
        ''' EnumDescription gives each one its readable text.
        ''' </summary>
        <EnumDescription("Supply Order For Past Trading Day")> SupplyOrderForPastTradingDay = 6
        <EnumDescription("Forecast Changed")> ForecastChanged = 29
        <EnumDescription("Safety Stock Updated For All Vendors")> SafetyStockUpdatedAllVendors = 38
        ''' <summary>
        ''' Differs from SafetyStockUpdatedAllVendors only in scope: one vendor instead of all
        ''' vendors.
        ''' </summary>
        <EnumDescription("Safety Stock Updated For Vendor")> SafetyStockUpdatedVendor = 39
        <EnumDescription("Banking Closed")> BankingClosed = 40
        <EnumDescription("Reset Daily Stock Recalculation")> ResetDailyStockRecalculation = 41
    End Enum

End Namespace
