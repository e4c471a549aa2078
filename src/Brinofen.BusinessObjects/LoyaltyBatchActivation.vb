Namespace Global.Brinofen.BusinessObjects

    Public Class LoyaltyBatchActivation

        Public Property BatchID As Long
        Public Property ActivationDate As DateTime

    End Class

End Namespace
