Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class ProductGPByStoreReportLine

        Public Property EntityID As Long
        Public Property SalesItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        ''' <summary>
        ''' A Double, so fractional quantities are allowed; Sales, Cost and GrossProfit are Decimal.
        ''' </summary>
        Public Property Quantity As Double
        Public Property Sales As Decimal
        Public Property Cost As Decimal
        ''' <summary>
        ''' Read from the row as given, not computed from Sales minus Cost here; editing Sales or
        ''' Cost later leaves it unchanged.
        ''' </summary>
        Public Property GrossProfit As Decimal

        ''' <summary>
        ''' Leaves numbers at 0 and ItemCode and Description at Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            SalesItemID = ReadField(row, "SalesItemID")
            ItemCode = ReadField(row, "ItemCode")
            Description = ReadField(row, "Description")
            Quantity = ReadField(row, "Quantity")
            Sales = ReadField(row, "Sales")
            Cost = ReadField(row, "Cost")
            GrossProfit = ReadField(row, "GrossProfit")
        End Sub

    End Class

End Namespace
