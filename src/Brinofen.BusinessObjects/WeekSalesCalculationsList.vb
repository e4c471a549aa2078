Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An entity's week of sales figures, read from a DataRow. AverageDaySales is taken as stored,
    ''' not computed from WeekSales.
    ''' </summary>
    Public Class WeekSalesCalculations

        Public Property EntityID As Long
        Public Property WeekSales As Decimal
        Public Property Customers As Integer
        Public Property AverageDaySales As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            WeekSales = ReadField(row, "WeekSales")
            Customers = ReadField(row, "Customers")
            AverageDaySales = ReadField(row, "AverageDaySales")
        End Sub

    End Class

    Public Class WeekSalesCalculationsList
        Inherits List(Of WeekSalesCalculations)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Walks table.Rows in order and adds one item per row, each with includeLinkedObjectData
        ''' left at False. The table is not changed, and an empty table gives an empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeekSalesCalculations(row))
            Next
        End Sub

    End Class

End Namespace
