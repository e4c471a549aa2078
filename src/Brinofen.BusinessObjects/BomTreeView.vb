Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One flat BomTreeView row; no property refers to another object, so any nesting lives only in
    ''' the ID and level numbers each row carries.
    ''' </summary>
    <Serializable()>
    Public Class BomTreeView

        Public Property Classification As String
        ''' <summary>
        ''' Cost, Price and the quantities are Double, so totals over many rows can pick up binary
        ''' rounding that Decimal fields would not.
        ''' </summary>
        Public Property Cost As Double
        Public Property ItemCode As String
        Public Property ItemDesc As String
        ''' <summary>
        ''' ItemID with ItemParentID, and UniqueID with UniqueParentID, are plain numbers; this
        ''' class checks no link between rows and builds no tree from them.
        ''' </summary>
        Public Property ItemID As Long
        Public Property ItemLevel As Integer
        Public Property ItemParentID As Long
        Public Property ItemType As String
        Public Property Price As Double
        Public Property SalesQuantity As Double
        Public Property SalesUnit As String
        Public Property ServiceTypeID As Integer
        Public Property UniqueID As Long
        Public Property UniqueParentID As Long
        Public Property YieldQty As Double
        Public Property YieldUnit As String
        Public Property Zone As String
        Public Property ZoneID As Integer

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every property from the same-named column through ReadField; the reader must
        ''' already be on a row, as BomTreeViewList ensures by calling Read before each
        ''' construction.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord)
            Classification = ReadField(record, "Classification")
            Cost = ReadField(record, "Cost")
            ItemCode = ReadField(record, "ItemCode")
            ItemDesc = ReadField(record, "ItemDesc")
            ItemID = ReadField(record, "ItemID")
            ItemLevel = ReadField(record, "ItemLevel")
            ItemParentID = ReadField(record, "ItemParentID")
            ItemType = ReadField(record, "ItemType")
            Price = ReadField(record, "Price")
            SalesQuantity = ReadField(record, "SalesQuantity")
            SalesUnit = ReadField(record, "SalesUnit")
            ServiceTypeID = ReadField(record, "ServiceTypeID")
            UniqueID = ReadField(record, "UniqueID")
            UniqueParentID = ReadField(record, "UniqueParentID")
            YieldQty = ReadField(record, "YieldQty")
            YieldUnit = ReadField(record, "YieldUnit")
            Zone = ReadField(record, "Zone")
            ZoneID = ReadField(record, "ZoneID")
        End Sub
    End Class

End Namespace
