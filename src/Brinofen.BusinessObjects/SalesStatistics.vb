Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Check counts and sales figures, set property by property because there is no reader
    ''' constructor. The counts are Integer, while TotalCheck, NetQuantitySales and ATNet are
    ''' Decimal.
    ''' </summary>
    Public Class SalesStatistics

        Public Property TotalCheck As Decimal
        Public Property ActivateReload As Integer
        Public Property ZeroSaleChecks As Integer
        Public Property VoidClosedChecks As Integer
        Public Property UncountedChecks As Integer
        Public Property ReturnedChecks As Integer
        Public Property WithdrawalChecks As Integer
        Public Property CountedChecks As Integer
        Public Property NetQuantitySales As Decimal
        Public Property ATNet As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
