Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ItemBOM

        Public Property ItemBOMID As Long
        Public Property ParentItemBOMID As Long
        Public Property ItemType As String
        Public Property ItemID As Long
        Public Property BomID As Long
        Public Property InventoryUnit As String
        Public Property InventoryUnitAmount As Decimal
        Public Property BomQty As Decimal
        Public Property BomInventoryUnit As String
        Public Property ItemLevel As Integer
        Public Property ParentInventoryUpdateMethod As String
        Public Property ZoneID As Long
        Public Property ServiceTypeID As Long

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ItemBOMID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemBOMID", Nothing)
            ParentItemBOMID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ParentItemBOMID", Nothing)
            ItemType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemType", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            BomID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BomID", Nothing)
            InventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            InventoryUnitAmount = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "InventoryUnitAmount", Nothing)
            BomQty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BomQty", Nothing)
            BomInventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BomInventoryUnit", Nothing)
            ItemLevel = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ItemLevel", Nothing)
            ParentInventoryUpdateMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ParentInventoryUpdateMethod", Nothing)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ZoneID", Nothing)
            ServiceTypeID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ServiceTypeID", Nothing)
        End Sub

    End Class

End Namespace
