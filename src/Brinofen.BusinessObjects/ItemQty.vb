Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class ItemQty

        Public Property fAvailable_qty As Decimal
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property BuildToLevel_qty As Decimal
        Public Property MinLevel_qty As Decimal
        Public Property MaxLevel_qty As Decimal
        Public Property ReorderLevel_qty As Decimal

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            fAvailable_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "fAvailable_qty", Nothing)
            EntityID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "EntityID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            BuildToLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "BuildToLevel_qty", Nothing)
            MinLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MinLevel_qty", Nothing)
            MaxLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "MaxLevel_qty", Nothing)
            ReorderLevel_qty = MxDataUtility.TryGetValueFromReader(Of Decimal)(reader, "ReorderLevel_qty", Nothing)
        End Sub

    End Class

End Namespace
