Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one component of an item: the item, its amount in inventory units, and its cost, zone,
    ''' service type and yield correction factor. It has no reader constructor, so callers set each
    ''' property.
    ''' </summary>
    Public Class ItemComponent

        Public Property ItemID As Long
        ''' <summary>
        ''' This amount is a Double while Cost and YieldCorrectionFactor are Decimal. In VB, an
        ''' expression that mixes them gives a Double.
        ''' </summary>
        Public Property InventoryUnitAmount As Double
        Public Property InventoryUnit As String
        Public Property ItemDescription As String
        Public Property Cost As Decimal
        Public Property ZoneId As Long
        Public Property ServiceTypeId As Long
        Public Property YieldCorrectionFactor As Decimal

    End Class

End Namespace
