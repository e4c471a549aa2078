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

    End Class

End Namespace
