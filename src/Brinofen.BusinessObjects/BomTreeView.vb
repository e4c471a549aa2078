Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BomTreeView

        Public Property Cost As Decimal
        Public Property ItemType As String
        Public Property SalesQuantity As Decimal
        Public Property SalesUnit As String
        Public Property UniqueID As Long
        Public Property UniqueParentID As Long
        Public Property YieldQty As Decimal
        Public Property YieldUnit As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            Cost = ReadField(record, "Cost")
            ItemType = ReadField(record, "ItemType")
            SalesQuantity = ReadField(record, "SalesQuantity")
            SalesUnit = ReadField(record, "SalesUnit")
            UniqueID = ReadField(record, "UniqueID")
            UniqueParentID = ReadField(record, "UniqueParentID")
            YieldQty = ReadField(record, "YieldQty")
            YieldUnit = ReadField(record, "YieldUnit")
        End Sub
    End Class

End Namespace
