Namespace Global.Brinofen.BusinessObjects

    Partial Public Class CashCountDetailList

        Public Property Denominations As DenominationSet

        Public Sub SetDenominations(ByVal denominations As DenominationSet)
            Me.Denominations = denominations
        End Sub

    End Class

End Namespace
