Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A safety stock setting that applies when an item's units per thousand meet the condition.</summary>
    Public Class SafetyStockRule

        Public Property UPTConditionValue As BaseSystem.Rules.Conditions
        Public Property UPTQuantity As Double
        Public Property SafetyStockUnitValue As EntityItem.EntityItemSafetyStock
        Public Property SafetyStockNumber As Double

    End Class

End Namespace
