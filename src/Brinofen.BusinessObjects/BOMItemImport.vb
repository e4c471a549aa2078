Namespace Global.Brinofen.BusinessObjects

    ''' <summary>One component of an imported bill of materials.</summary>
    <Serializable()>
    Public Class BOMItemImport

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
            Dim value As Object = Nothing
            If values.TryGetValue("ItemCode", value) Then ItemCode = CStr(value)
            If values.TryGetValue("RecipeUOM", value) Then RecipeUOM = CStr(value)
            If values.TryGetValue("InventoryUnit", value) Then InventoryUnit = CStr(value)
            If values.TryGetValue("Quantity", value) Then Quantity = CDec(value)
            If values.TryGetValue("WastePercentage", value) Then WastePercentage = CDec(value)
            If values.TryGetValue("Classification", value) Then Classification = CStr(value)
        End Sub

    End Class

End Namespace
