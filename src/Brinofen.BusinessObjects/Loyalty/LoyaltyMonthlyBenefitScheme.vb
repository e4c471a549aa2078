Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    Public Class LoyaltyMonthlyBenefitScheme


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow)
        End Sub

    End Class

End Namespace
