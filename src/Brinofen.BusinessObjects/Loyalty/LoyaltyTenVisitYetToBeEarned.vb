Namespace Global.Brinofen.BusinessObjects.Loyalty

    Public Class LoyaltyTenVisitYetToBeEarned

        Public Property iPeriodEnd_dt As DateTime
        Public Property PendingCounter As String

    End Class

End Namespace
