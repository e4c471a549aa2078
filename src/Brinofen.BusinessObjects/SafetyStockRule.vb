Namespace Global.Brinofen.BusinessObjects

    Public Class SafetyStockRule

        Public Property SafetyStockUnitValue As EntityItem.EntityItemSafetyStock
        Public Property SafetyStockNumber As Integer

        Public Sub New()
        End Sub

    End Class

End Namespace
