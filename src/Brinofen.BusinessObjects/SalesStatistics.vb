Namespace Global.Brinofen.BusinessObjects

    Public Class SalesStatistics

        Public Property TotalCheck As String
        Public Property ActivateReload As String
        Public Property ZeroSaleChecks As String
        Public Property VoidClosedChecks As String
        Public Property UncountedChecks As String
        Public Property ReturnedChecks As String
        Public Property WithdrawalChecks As String
        Public Property CountedChecks As String
        Public Property NetQuantitySales As Decimal
        Public Property ATNet As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
