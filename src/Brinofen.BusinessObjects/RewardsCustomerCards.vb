Namespace Global.Brinofen.BusinessObjects

    Public Class RewardsCustomerCards

        Public Property CustomerInformationID As Long?
        Public Property CardNumber As Integer
        Public Property PINCode As String
        Public Property ActualStatus As RewardsCustomerCards.CustomerCardStatus
        Public Property ActualStatusReason As RewardsCustomerCards.CustomerCardStatusReason
        Public Property Comment As String
        Public Property DateExpires As DateTime
        Public Property EntityID As Long
        Public Property DateIssued As DateTime
        Public Property CurrencyID As Long
        Public Property NewLoyaltySchemeID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
