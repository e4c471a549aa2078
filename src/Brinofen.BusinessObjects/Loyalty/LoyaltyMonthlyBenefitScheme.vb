Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Loyalty

    Public Class LoyaltyMonthlyBenefitScheme


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
        End Sub

    End Class

End Namespace
