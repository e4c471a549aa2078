Namespace Global.Brinofen.Inventory.Services.Interfaces.Rules
    Public Interface IDLPSService
        Sub PerformProcessCleanup(entityId As Long, businessDate As Date)
        ''' <summary>
        ''' Calculate also takes an interval, while CalculateForDate does not; both take
        ''' invalidateCache and raiseEvents flags.
        ''' </summary>
        Sub Calculate(entityId As Long, businessDate As Date, interval As Double, invalidateCache As Boolean, raiseEvents As Boolean)
        Sub CalculateForDate(entityId As Long, businessDate As Date, invalidateCache As Boolean, raiseEvents As Boolean)
    End Interface
End Namespace
