Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A customer's benefit-point balance, held as Decimal so fractional points are kept, with a
    ''' reason.
    ''' </summary>
    <Serializable()>
    Public Class LoyaltySchemeCustomerBalanceClass

        Public Property CustomerInformationID As Long
        Public Property BenefitPoints As Decimal
        Public Property Reason As String

    End Class

End Namespace
