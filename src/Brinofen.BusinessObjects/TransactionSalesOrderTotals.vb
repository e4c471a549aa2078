Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Totals for one sales order and vendor: line count, quantity, amount, freight and discount,
    ''' as the query computed them.
    ''' </summary>
    Public Class TransactionSalesOrderTotals

        Public Property TransactionSalesOrderID As Long
        Public Property VendorID As Long
        Public Property LineCount As Long
        Public Property TotalQty As Decimal
        Public Property TotalAmount As Decimal
        Public Property Freight As Decimal
        Public Property Discount As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads seven columns from the current row through ReadField, converting each result to
        ''' the property's type on assignment. There is no DataRow constructor, so only a reader can
        ''' fill it this way.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            TransactionSalesOrderID = ReadField(reader, "TransactionSalesOrderID")
            VendorID = ReadField(reader, "VendorID")
            LineCount = ReadField(reader, "LineCount")
            TotalQty = ReadField(reader, "TotalQty")
            TotalAmount = ReadField(reader, "TotalAmount")
            Freight = ReadField(reader, "Freight")
            Discount = ReadField(reader, "Discount")
        End Sub

    End Class

End Namespace
