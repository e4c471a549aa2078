Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Why a data assurance check failed; the description is the text shown to the user.</summary>
    Public Enum DaFailureTextEnum
        ''' <summary>
        ''' Values are implicit, from BusinessDayNotOpen at 0 to StockCountVarianceExceedTolerance
        ''' at 5; inserting or reordering members renumbers every member after that point, while
        ''' editing a description changes only the attached text.
        ''' </summary>
        <EnumDescription("The store's business day is not open.")> BusinessDayNotOpen
        <EnumDescription("The end of day process has not run at the POS.")> PosDaCheckMissingEODProcess
        <EnumDescription("Sales are missing for the trading day.")> SalesDaCheckMissingSales
        <EnumDescription("Orders due for the trading day have not been received.")> OrderReceiveDaCheckMissingOrderReceive
        <EnumDescription("A partially received order still has unreceived items.")> UnreceivedItemsInPartiallyReceivedOrder
        ''' <summary>
        ''' New reasons placed after this member leave the existing numbers unchanged.
        ''' </summary>
        <EnumDescription("A stock count variance exceeds the tolerance.")> StockCountVarianceExceedTolerance
    End Enum

End Namespace
