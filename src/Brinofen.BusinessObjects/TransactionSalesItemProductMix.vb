Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One product-mix line per sales item, with its code, description, category and department
    ''' (each as an ID and a name), quantity and the two sales totals. Two constructors, one for a
    ''' reader and one for a DataRow, read the same ten columns.
    ''' </summary>
    Public Class TransactionSalesItemProductMix

        Public Property SalesItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        Public Property ItemSalesCategoryID As Long
        Public Property ItemSalesCategory As String
        Public Property SalesItemDeptID As Long
        Public Property SalesItemDept As String
        ''' <summary>
        ''' Quantity is Double here while both sales totals are Decimal, so the value ReadField
        ''' returns is converted to a different type on those lines.
        ''' </summary>
        Public Property Quantity As Double
        Public Property Sales_Incl_GST As Decimal
        Public Property Sales_Excl_GST As Decimal

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the reader's current row without advancing it. Each ReadField result is converted
        ''' to the property's type on assignment, so a value that cannot convert raises an exception
        ''' at that line.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = ReadField(reader, "SalesItemID")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
            ItemSalesCategoryID = ReadField(reader, "ItemSalesCategoryID")
            ItemSalesCategory = ReadField(reader, "ItemSalesCategory")
            SalesItemDeptID = ReadField(reader, "SalesItemDeptID")
            SalesItemDept = ReadField(reader, "SalesItemDept")
            Quantity = ReadField(reader, "Quantity")
            Sales_Incl_GST = ReadField(reader, "Sales_Incl_GST")
            Sales_Excl_GST = ReadField(reader, "Sales_Excl_GST")
        End Sub

        ''' <summary>
        ''' Mirrors the reader constructor column for column through the DataRow form of ReadField.
        ''' A column added to one constructor needs adding to the other, or the two sources will
        ''' fill different properties.
        ''' </summary>
        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            SalesItemID = ReadField(row, "SalesItemID")
            ItemCode = ReadField(row, "ItemCode")
            Description = ReadField(row, "Description")
            ItemSalesCategoryID = ReadField(row, "ItemSalesCategoryID")
            ItemSalesCategory = ReadField(row, "ItemSalesCategory")
            SalesItemDeptID = ReadField(row, "SalesItemDeptID")
            SalesItemDept = ReadField(row, "SalesItemDept")
            Quantity = ReadField(row, "Quantity")
            Sales_Incl_GST = ReadField(row, "Sales_Incl_GST")
            Sales_Excl_GST = ReadField(row, "Sales_Excl_GST")
        End Sub

    End Class

End Namespace
