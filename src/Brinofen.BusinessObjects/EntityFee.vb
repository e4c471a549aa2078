Namespace Global.Brinofen.BusinessObjects

    Public Class EntityFee

        Public Property EntityFeeId As Long
        Public Property FeeTitle As String
        Public Property Fee As String
        Public Property FeeApplyObjectName As String
        Public Property FeeID As Long
        Public Property EntityID As Long
        Public Property IsInConcession As Boolean
        Public Property FeeTypeID As Long
        Public Property FeeApplyObjectID As Long
        Public Property Tax As Decimal
        Public Property IsFeeTaxable As Boolean
        Public Property TaxCode As String
        Public Property [Date] As DateTime
        Public Property CurrentFee As String
        Public Property ConcEntityFeeID As Long
        Public Property ConcStartDate As DateTime
        Public Property FeeApplyObjectFormula As String
        Public Property AccountsLinkID As Long

    End Class

End Namespace
