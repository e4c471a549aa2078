Namespace Global.Brinofen.BusinessObjects

    Public Class ProductMixByEntityByDate

        Public Property SalesItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        Public Property Quantity As Double
        Public Property NetSales As Decimal
        Public Property GrossSales As Decimal
        Public Property MixPercent As Double

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each column of the row by name through ReadField. A column the table lacks, or a
        ''' DBNull, becomes 0 for the numbers and Nothing for the strings, so a partial result set
        ''' still loads. ProductPerformance reuses this constructor.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = ReadField(row, "SalesItemID")
            ItemCode = ReadField(row, "ItemCode")
            Description = ReadField(row, "Description")
            Quantity = ReadField(row, "Quantity")
            NetSales = ReadField(row, "NetSales")
            GrossSales = ReadField(row, "GrossSales")
            MixPercent = ReadField(row, "MixPercent")
        End Sub

    End Class

    Public Class ProductMixByEntityByDateList
        Inherits List(Of ProductMixByEntityByDate)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one item per row, in table order; includeLinkedObjectData keeps its default of
        ''' False here.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New ProductMixByEntityByDate(row))
            Next
        End Sub

    End Class

End Namespace
