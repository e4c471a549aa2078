Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A line of a bill of materials: a component item, its amount per unit of its parent, and the zone and service type it applies to.</summary>
    Public Class ItemBOM
        Implements IIngredients

        ''' <summary>
        ''' ItemBOMID and ParentItemBOMID are Integer, while BOMID and ItemID are Long. Assigning a
        ''' Long ID to one of the Integer properties is a narrowing conversion and can overflow.
        ''' </summary>
        Public Property ItemBOMID As Integer
        Public Property ParentItemBOMID As Integer
        Public Property BOMID As Long
        Public Property ItemID As Long
        Public Property ItemType As String
        Public Property ItemLevel As Integer
        Public Property InventoryUnit As String
        ''' <summary>
        ''' InventoryUnitAmount, BOMQty and WastePercent are Double, unlike the Decimal quantities
        ''' of Item. A value such as 0.1 is therefore held in binary floating point, not exactly.
        ''' </summary>
        Public Property InventoryUnitAmount As Double
        Public Property BOMQty As Double
        Public Property BOMInventoryUnit As String
        Public Property ParentInventoryUpdateMethod As String
        Public Property IsTopping As Boolean
        Public Property WastePercent As Double
        ''' <summary>
        ''' ZoneID and ServiceTypeID implement IIngredients' ZoneId and ServiceTypeId, so code
        ''' holding this object as IIngredients reads and writes these same two properties.
        ''' </summary>
        Public Property ZoneID As Integer Implements IIngredients.ZoneId
        Public Property ServiceTypeID As Integer Implements IIngredients.ServiceTypeId

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the current row without advancing the reader. Each property comes from the column
        ''' of the same name, with ZoneID and ServiceTypeID read the same way as the rest.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader)
            ItemBOMID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ItemBOMID", Nothing)
            ParentItemBOMID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ParentItemBOMID", Nothing)
            BOMID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "BOMID", Nothing)
            ItemID = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "ItemID", Nothing)
            ItemType = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ItemType", Nothing)
            ItemLevel = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ItemLevel", Nothing)
            InventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "InventoryUnit", Nothing)
            InventoryUnitAmount = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "InventoryUnitAmount", Nothing)
            BOMQty = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "BOMQty", Nothing)
            BOMInventoryUnit = MxDataUtility.TryGetValueFromReader(Of String)(reader, "BOMInventoryUnit", Nothing)
            ParentInventoryUpdateMethod = MxDataUtility.TryGetValueFromReader(Of String)(reader, "ParentInventoryUpdateMethod", Nothing)
            IsTopping = MxDataUtility.TryGetValueFromReader(Of Boolean)(reader, "IsTopping", Nothing)
            WastePercent = MxDataUtility.TryGetValueFromReader(Of Double)(reader, "WastePercent", Nothing)
            ZoneID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ZoneID", Nothing)
            ServiceTypeID = MxDataUtility.TryGetValueFromReader(Of Integer)(reader, "ServiceTypeID", Nothing)
        End Sub

    End Class

End Namespace
