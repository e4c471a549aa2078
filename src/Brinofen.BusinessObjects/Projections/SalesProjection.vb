Namespace Global.Brinofen.BusinessObjects.Projections

    ''' <summary>
    ''' One item's forecast amount and quantity; SalesProjectionList.TotalProjections sums these per
    ''' ItemID.
    ''' </summary>
    Public Class SalesProjection

        Public Property AdjustedForecastAmount As Decimal
        Public Property ItemID As Long
        Public Property AdjustedForecastQuantity As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
