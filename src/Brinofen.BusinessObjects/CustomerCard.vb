Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A loyalty customer together with their rewards card.</summary>
    <Serializable()>
    Public Class CustomerCard

        ''' <summary>
        ''' Public setters let callers replace either half later.
        ''' </summary>
        Public Property Customer As CustomerInformation
        Public Property Card As RewardsCustomerCards

        ''' <summary>
        ''' Stores both arguments as passed, without checks, so either property can be Nothing.
        ''' </summary>
        Public Sub New(ByVal customer As CustomerInformation, ByVal card As RewardsCustomerCards)
            Me.Customer = customer
            Me.Card = card
        End Sub

    End Class

End Namespace
