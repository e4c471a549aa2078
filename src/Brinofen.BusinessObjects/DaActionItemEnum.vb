Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>What the user is asked to do about a failed data assurance check.</summary>
    Public Enum DaActionItemEnum
        <EnumDescription("None")> None
        <EnumDescription("Process end of day")> ProcessEndOfDay
        <EnumDescription("Verify receiving")> ReceivingVerification
        <EnumDescription("Receive the partially received order")> ActPartialOrderReceive
        <EnumDescription("Investigate the stock count variance")> ActInvestVarianceStockCount
    End Enum

End Namespace
