Namespace Global.Brinofen.BusinessObjects

    Public Class EnterpriseOrderDetail

        Public Property Quantity As Decimal
        Public Property EntityID As Long
        Public Property ItemID As Long

    End Class

End Namespace
