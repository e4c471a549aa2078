Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An imported recipe record. RecordType says which kind it is; the matching part is read from
    ''' the same field values (item lists as nested records).
    ''' </summary>
    Public Class RecipeImport
        Inherits ImportRecordBase

        ''' <summary>
        ''' The member names must match the RecordType field text exactly, because the constructor
        ''' checks that text against these names.
        ''' </summary>
        Public Enum RecipeRecordType
            BOM
            Combo
            SalesItemLinkedItem
            SalesItemLinkedClass
            SalesItem
        End Enum

        ''' <summary>
        ''' Defaults to BOM, the first member, when the constructor stops early on an unknown type.
        ''' A failed record is therefore known by its validation error, not by RecordType.
        ''' </summary>
        Public Property RecordType As RecipeRecordType
        Public Property ItemCode As String
        Public Property ItemID As Long?
        Public Property BOM As BOMImport
        Public Property Combo As ComboImport
        Public Property StandardLinkedItem As StandardLinkedItemImport
        Public Property StandardLinkedClass As StandardLinkedClassImport
        Public Property SalesItemRecipe As SalesItemRecipeImport

        Public Sub New(ByVal values As IDictionary)
            MyBase.New(values)
            ItemCode = Field(Of String)("ItemCode")
            Dim recordTypeName As String = Field(Of String)("RecordType")
            ' Enum.IsDefined with a string compares names case-sensitively, so "bom" or a numeric
            ' "0" is rejected. An empty or missing type is rejected before that check.
            If String.IsNullOrEmpty(recordTypeName) OrElse Not [Enum].IsDefined(GetType(RecipeRecordType), recordTypeName) Then
                ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record: unknown recipe record type '{0}'", recordTypeName)))
                ' Returning here leaves every part property Nothing.
                Return
            End If
            ' Parse cannot fail here because the name was just checked.
            RecordType = CType([Enum].Parse(GetType(RecipeRecordType), recordTypeName), RecipeRecordType)
            ' Exactly one part is built, matching the type, and the other four stay Nothing. BOM,
            ' Combo and SalesItem also take RecordHash and their nested item records, while the
            ' linked item and linked class take only a code and the two units.
            Select Case RecordType
                Case RecipeRecordType.BOM
                    BOM = New BOMImport(Me, Field(Of String)("RecordHash"), Records("BOMItems"))
                Case RecipeRecordType.Combo
                    Combo = New ComboImport(Me, Field(Of String)("RecordHash"), Records("ComboItems"))
                Case RecipeRecordType.SalesItemLinkedItem
                    StandardLinkedItem = New StandardLinkedItemImport(Me) With {
                        .ItemCode = Field(Of String)("LinkedItemCode"), .SalesUnit = Field(Of String)("SalesUnit"), .InventoryUnit = Field(Of String)("InventoryUnit")}
                Case RecipeRecordType.SalesItemLinkedClass
                    StandardLinkedClass = New StandardLinkedClassImport(Me) With {
                        .ClassCode = Field(Of String)("LinkedClassCode"), .SalesUnit = Field(Of String)("SalesUnit"), .InventoryUnit = Field(Of String)("InventoryUnit")}
                Case RecipeRecordType.SalesItem
                    SalesItemRecipe = New SalesItemRecipeImport(Me, Field(Of String)("RecordHash"), Records("RecipeItems"), Records("RecipeClasses"))
            End Select
        End Sub

    End Class

End Namespace
