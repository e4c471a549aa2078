Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class SalesProjectionList
        Inherits List(Of SalesProjection)

        ''' <summary>The projections summed over the days, one total per projected item.</summary>
        Public ReadOnly Property TotalProjections As SalesProjectionList
            Get
                ' A new list is built on every read, so changing the result leaves this list
                ' untouched; an empty list gives an empty total.
                Dim totals As New SalesProjectionList
                ' Groups come out in the order each ItemID first appears. For example, rows (item
                ' 7, amount 10, quantity 2), (item 9, 3, 1) and (item 7, 5, 1) give item 7 with 15
                ' and 3, then item 9 with 3 and 1.
                For Each itemProjections In Me.GroupBy(Function(x) x.ItemID)
                    totals.Add(New SalesProjection With {
                        .ItemID = itemProjections.Key,
                        .AdjustedForecastAmount = itemProjections.Sum(Function(x) x.AdjustedForecastAmount),
                        .AdjustedForecastQuantity = itemProjections.Sum(Function(x) x.AdjustedForecastQuantity)})
                Next
                Return totals
            End Get
        End Property

    End Class

End Namespace
