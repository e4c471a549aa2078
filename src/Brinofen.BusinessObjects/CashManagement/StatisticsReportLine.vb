Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' One line of a statistics report for a single entity. It is built from a DataRow rather than
    ''' a reader, so it works on rows of a DataTable that is already loaded.
    ''' </summary>
    Public Class StatisticsReportLine

        Public Property EntityID As Long
        Public Property Entity As String
        Public Property Transactions As Long
        Public Property Customers As Decimal
        Public Property NetSales As Decimal
        Public Property Discounts As Decimal
        Public Property AverageSale As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' AverageSale is read from its own column, not computed here from NetSales and
        ''' Transactions, so it shows whatever the query supplied.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            EntityID = ReadField(row, "EntityID")
            Entity = ReadField(row, "Entity")
            Transactions = ReadField(row, "Transactions")
            Customers = ReadField(row, "Customers")
            NetSales = ReadField(row, "NetSales")
            Discounts = ReadField(row, "Discounts")
            AverageSale = ReadField(row, "AverageSale")
        End Sub

    End Class

End Namespace
