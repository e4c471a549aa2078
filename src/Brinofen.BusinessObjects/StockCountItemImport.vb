Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An imported stock count line (XML, so numbers are culture-invariant): the item and up to four quantities.</summary>
    Public Class StockCountItemImport

        Public Property ItemCode As String
        ''' <summary>
        ''' Long.MinValue means that no item ID has been set. The dictionary constructor leaves it
        ''' at that value, and only the three-argument constructor sets a real ID.
        ''' </summary>
        Public Property ItemID As Long = Long.MinValue
        Public Property ItemCountLocation As String
        Public Property EntityLocationID As Long
        Public Property BoxQty As Double
        Public Property BoxUnit As String
        Public Property InnerQty As Double
        Public Property InnerUnit As String
        Public Property InventoryUnitQty As Double
        Public Property InventoryUnit As String
        Public Property Unit4Qty As Double
        Public Property Unit4Unit As String

        ''' <summary>
        ''' A missing key reads as Nothing, so a missing code stays Nothing and a missing quantity
        ''' becomes 0. BoxUnit, InnerUnit and Unit4Unit are not set here. ItemService looks up the
        ''' inventory unit once for each line; if the lookup returns Nothing, the unit stays
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal values As Dictionary(Of String, Object))
            ItemCode = CStr(Value(values, "ItemCode"))
            ItemCountLocation = CStr(Value(values, "ItemCountLocation"))
            BoxQty = Quantity(values, "BoxQty")
            InnerQty = Quantity(values, "InnerQty")
            Unit4Qty = Quantity(values, "Unit4Qty")
            InventoryUnitQty = Quantity(values, "InventoryUnitQty")
            InventoryUnit = Global.Brinofen.Services.ItemService.GetByItemCode_Reader(ItemCode)?.InventoryUnit
        End Sub

        Public Sub New(ByVal itemID As Long, ByVal inventoryUnitQty As Double, ByVal inventoryUnit As String)
            Me.ItemID = itemID
            Me.InventoryUnitQty = inventoryUnitQty
            Me.InventoryUnit = inventoryUnit
        End Sub

        ''' <summary>
        ''' TryGetValue leaves result as Nothing when the key is absent, so callers cannot tell a
        ''' missing key from a stored Nothing.
        ''' </summary>
        Private Shared Function Value(ByVal values As Dictionary(Of String, Object), ByVal name As String) As Object
            Dim result As Object = Nothing
            values.TryGetValue(name, result)
            Return result
        End Function

        ''' <summary>
        ''' Blank or missing text gives 0. Other text is parsed with the invariant culture, so "1.5"
        ''' gives 1.5 whatever the server's culture is, and text that is not a number throws
        ''' FormatException.
        ''' </summary>
        Private Shared Function Quantity(ByVal values As Dictionary(Of String, Object), ByVal name As String) As Double
            Dim text As String = CStr(Value(values, name))
            Return If(String.IsNullOrWhiteSpace(text), 0, Double.Parse(text, Globalization.CultureInfo.InvariantCulture))
        End Function

    End Class

    Public Class StockCountItemImportList
        Inherits List(Of StockCountItemImport)

    End Class

End Namespace
