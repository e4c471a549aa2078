Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One day's fee: the base it applies to, the rate, the concession it fell under, and the totals.</summary>
    Public Class TransactionEntityFeeSummaryDetail

        Public Property [Date] As Date
        Public Property FeeApplyBase As Decimal
        ''' <summary>
        ''' CurrentFee is a Double while the amounts are Decimal, so using it in Decimal arithmetic
        ''' needs an explicit conversion under strict typing.
        ''' </summary>
        Public Property CurrentFee As Double
        Public Property IsInConcession As Boolean
        ''' <summary>
        ''' ConcEntityFeeID and ConcStartDate keep whatever the constructor was given, whatever the
        ''' value of IsInConcession, and nothing here clears them when it is False.
        ''' </summary>
        Public Property ConcEntityFeeID As Long
        Public Property ConcStartDate As Date
        Public Property FeeNetTotal As Decimal
        Public Property FeeTax As Decimal
        Public Property FeeTotal As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes every property in declaration order. Me. is needed because VB names are
        ''' case-insensitive, so each parameter hides the property with the same name.
        ''' </summary>
        Public Sub New(ByVal [date] As Date, ByVal feeApplyBase As Decimal, ByVal currentFee As Double, ByVal isInConcession As Boolean,
                       ByVal concEntityFeeID As Long, ByVal concStartDate As Date, ByVal feeNetTotal As Decimal, ByVal feeTax As Decimal, ByVal feeTotal As Decimal)
            Me.Date = [date]
            Me.FeeApplyBase = feeApplyBase
            Me.CurrentFee = currentFee
            Me.IsInConcession = isInConcession
            Me.ConcEntityFeeID = concEntityFeeID
            Me.ConcStartDate = concStartDate
            Me.FeeNetTotal = feeNetTotal
            Me.FeeTax = feeTax
            Me.FeeTotal = feeTotal
        End Sub

    End Class

End Namespace
