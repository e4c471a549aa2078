Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds one row of item data: the item's code and description, its inventory unit with amount
    ''' and unit cost, the item cost, the Waste and CanSample flags, and the owning EntityID.
    ''' </summary>
    Public Class StockAdjustBOM

        Public Property ItemID As Long
        Public Property ItemCode As String
        Public Property Description As String
        Public Property InventoryUnit As String
        Public Property InventoryUnitAmount As Double
        Public Property InventoryUnitCost As Double
        Public Property ItemCost As Double
        Public Property Waste As Boolean
        Public Property CanSample As Boolean
        Public Property EntityID As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the reader's current row, so the caller must already have moved the reader onto a
        ''' row; the list class does this with Read. Each column name is passed to ReadField, and
        ''' that function decides how the column's value becomes the property's type.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ItemID = ReadField(reader, "ItemID")
            ItemCode = ReadField(reader, "ItemCode")
            Description = ReadField(reader, "Description")
            InventoryUnit = ReadField(reader, "InventoryUnit")
            InventoryUnitAmount = ReadField(reader, "InventoryUnitAmount")
            InventoryUnitCost = ReadField(reader, "InventoryUnitCost")
            ItemCost = ReadField(reader, "ItemCost")
            Waste = ReadField(reader, "Waste")
            CanSample = ReadField(reader, "CanSample")
            EntityID = ReadField(reader, "EntityID")
        End Sub

    End Class

End Namespace
