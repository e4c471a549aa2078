Namespace Global.Brinofen.BusinessObjects

    Public Class EntityRoyaltyGroup

        Public Property EntityRoyaltyGroupID As Long
        Public Property EntityID As Long
        Public Property RoyaltyGroupID As Long
        Public Property FixedAdfundAmount As Decimal
        Public Property FixedServiceFeeAmount As Decimal
        Public Property VariableAdfundAmount As Decimal
        Public Property VariableServiceFeeAmount As Decimal

    End Class

End Namespace
