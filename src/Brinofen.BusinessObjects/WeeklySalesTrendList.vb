Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Sales and last-year sales for one week ending date, one per row of the source table.
    ''' </summary>
    Public Class WeeklySalesTrend

        Public Property WeekEndingDate As DateTime
        Public Property Sales As Decimal
        Public Property LastYearSales As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Uses ReadField rather than MxDataUtility, so how a missing or null column turns out
        ''' depends on ReadField.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            WeekEndingDate = ReadField(row, "WeekEndingDate")
            Sales = ReadField(row, "Sales")
            LastYearSales = ReadField(row, "LastYearSales")
        End Sub

    End Class

    Public Class WeeklySalesTrendList
        Inherits List(Of WeeklySalesTrend)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' One item per row, in table order.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklySalesTrend(row))
            Next
        End Sub

    End Class

End Namespace
