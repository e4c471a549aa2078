Namespace Global.Brinofen.BusinessObjects

    ''' <summary>An adjustment of an item's stock at a store, with its type and reason.</summary>
    Public Class InventoryAdjustmentImport
        Inherits ImportRecordBase

        Public Property StoreNumber As String
        Public Property ItemCode As String
        Public Property AdjustmentDate As Date
        Public Property AdjustmentType As String
        Public Property Reason As String
        Public Property Quantity As Double
        Public Property Unit As String
        Public Property EntityID As Long
        Public Property ItemID As Long
        Public Property ReasonTypeId As Long?

        ''' <summary>
        ''' Only seven source fields are read; EntityID, ItemID and ReasonTypeId are not read and
        ''' stay 0, 0 and Nothing on a new record.
        ''' </summary>
        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            StoreNumber = Field(Of String)("StoreNumber")
            ItemCode = Field(Of String)("ItemCode")
            ' A blank or missing date gives Date's default, midnight on 1 January of year 1; an
            ' unconvertible date also adds a validation error.
            AdjustmentDate = Field(Of Date)("AdjustmentDate")
            AdjustmentType = Field(Of String)("AdjustmentType")
            Reason = Field(Of String)("Reason")
            ' Converted with the current culture, so under en-US "2.5" becomes 2.5, while "abc"
            ' adds an error and leaves 0.
            Quantity = Field(Of Double)("Quantity")
            Unit = Field(Of String)("Unit")
        End Sub

    End Class

End Namespace
