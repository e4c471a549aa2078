Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class SalesReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property NetSales As Decimal
        Public Property GrossSales As Decimal
        ''' <summary>
        ''' A Decimal, not an integer, so customer counts may hold fractions as supplied by the row.
        ''' </summary>
        Public Property Customers As Decimal
        ''' <summary>
        ''' Comes from the same row as NetSales, so one line holds both years' net sales.
        ''' </summary>
        Public Property LastYearNetSales As Decimal

        ''' <summary>
        ''' Leaves numbers at 0 and Entity at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            NetSales = ReadField(row, "NetSales")
            GrossSales = ReadField(row, "GrossSales")
            Customers = ReadField(row, "Customers")
            LastYearNetSales = ReadField(row, "LastYearNetSales")
        End Sub

    End Class

End Namespace
