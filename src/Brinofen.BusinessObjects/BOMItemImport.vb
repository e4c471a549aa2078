Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One component of an imported bill of materials.</summary>
    <Serializable()>
    Public Class BOMItemImport

        ''' <summary>
        ''' The constructor never sets ItemID, so it stays Nothing until code outside this class
        ''' assigns it.
        ''' </summary>
        Public Property ItemID As Long?
        Public Property ItemCode As String
        Public Property RecipeUOM As String
        Public Property InventoryUnit As String
        Public Property Quantity As Decimal
        Public Property WastePercentage As Decimal
        Public Property Classification As String
        Public Property ZoneID As Integer?
        Public Property ServiceTypeID As Integer?

        Public Sub New(ByVal values As Dictionary(Of String, Object))
            ItemCode = ComboItemImport.Value(values, "ItemCode")
            RecipeUOM = ComboItemImport.Value(values, "RecipeUOM")
            InventoryUnit = ComboItemImport.Value(values, "InventoryUnit")
            ' When Value gives Nothing, the If falls back to 0, so the quantity becomes 0 rather
            ' than failing. Otherwise CDec converts whatever object the dictionary held; for
            ' example, the text "2.5" becomes 2.5D.
            Quantity = CDec(If(ComboItemImport.Value(values, "Quantity"), 0))
            WastePercentage = CDec(If(ComboItemImport.Value(values, "WastePercentage"), 0))
            Classification = ComboItemImport.Value(values, "Classification")
            ' ZoneID and ServiceTypeID are nullable, so they can hold no value at all, unlike
            ' Quantity and WastePercentage, which default to 0.
            ZoneID = ComboItemImport.IntValue(values, "ZoneID")
            ServiceTypeID = ComboItemImport.IntValue(values, "ServiceTypeID")
        End Sub

    End Class

End Namespace
