Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A loyalty customer together with their rewards balance (Nothing when they have none).</summary>
    <Serializable()>
    Public Class CustomerRewardsBalance

        Public Property Customer As CustomerInformation
        Public Property Balance As RewardsBalance

        Public Sub New(ByVal customer As CustomerInformation, ByVal balance As RewardsBalance)
            Me.Customer = customer
            Me.Balance = balance
        End Sub

    End Class

End Namespace
