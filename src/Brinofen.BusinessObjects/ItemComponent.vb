Namespace Global.Brinofen.BusinessObjects

    Public Class ItemComponent

        Public Property ItemID As Long
        Public Property InventoryUnitAmount As Integer
        Public Property InventoryUnit As String
        Public Property ItemDescription As String
        Public Property Cost As Integer
        Public Property ZoneId As Long
        Public Property ServiceTypeId As Long
        Public Property YieldCorrectionFactor As Decimal

    End Class

End Namespace
