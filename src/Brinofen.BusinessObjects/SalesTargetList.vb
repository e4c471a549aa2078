Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds sales figures for a period and builds them from DataTable rows. SalesTargetList walks
    ''' table.Rows in order and turns each row into a SalesTarget, which reads its five columns by
    ''' name through ReadField.
    ''' </summary>
    Public Class SalesTarget

        Public Property WeekStart As DateTime
        Public Property ReportDate As DateTime
        Public Property NetSales As Decimal
        Public Property Customers As Decimal
        Public Property LastYearNetSales As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            WeekStart = ReadField(row, "WeekStart")
            ReportDate = ReadField(row, "ReportDate")
            NetSales = ReadField(row, "NetSales")
            Customers = ReadField(row, "Customers")
            LastYearNetSales = ReadField(row, "LastYearNetSales")
        End Sub

    End Class

    ''' <summary>
    ''' The DataTable constructor keeps the table's row order and passes no flag, so each
    ''' SalesTarget gets the default False. A table with no rows gives an empty list.
    ''' </summary>
    Public Class SalesTargetList
        Inherits List(Of SalesTarget)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New SalesTarget(row))
            Next
        End Sub

    End Class

End Namespace
