Imports Brinofen.BusinessObjects

''' <summary>Recipe file: RecordType (BOM, Combo, SalesItemLinkedItem, SalesItemLinkedClass, SalesItem), ItemCode, LinkedItemCode, LinkedClassCode, SalesUnit, InventoryUnit, RecordHash, then (XML) the recipe lines, BOM components and combo items.</summary>
Public Class RecipeImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Only the seven flat fields have columns, at positions 0 to 6. The recipe lines, BOM
    ''' components and combo items are mapped only in the XML layout. Clearing first avoids the
    ''' duplicate key exception from Dictionary.Add.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("RecordType", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("LinkedItemCode", 2)
        mapping.Add("LinkedClassCode", 3)
        mapping.Add("SalesUnit", 4)
        mapping.Add("InventoryUnit", 5)
        mapping.Add("RecordHash", 6)
    End Sub

    ''' <summary>
    ''' Maps each flat field to the record property of the same name; the nested lists have no
    ''' entries here.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("RecordType", "RecordType")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("LinkedItemCode", "LinkedItemCode")
        mapping.Add("LinkedClassCode", "LinkedClassCode")
        mapping.Add("SalesUnit", "SalesUnit")
        mapping.Add("InventoryUnit", "InventoryUnit")
        mapping.Add("RecordHash", "RecordHash")
    End Sub

    ''' <summary>
    ''' The nested lists are Complex elements whose DataType names a List (Of ...) of row types.
    ''' Every child field, including Quantity and WastePercentage, is declared as String, so these
    ''' values stay text in this mapping. LoadXml replaces the document's content.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Recipe MapsTo=""Recipe"" NodeType=""Element"" ElementType=""Complex"" DataType=""RecipeImport"">")
            .Append("   <RecordType MapsTo=""RecordType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <LinkedItemCode MapsTo=""LinkedItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <LinkedClassCode MapsTo=""LinkedClassCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SalesUnit MapsTo=""SalesUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <InventoryUnit MapsTo=""InventoryUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <RecordHash MapsTo=""RecordHash"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            ' The recipe lines of a sales item; each row is resolved to an inventory ItemID in
            ' PopulateRecordInternals.
            .Append("   <RecipeItems MapsTo=""RecipeItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of RecipeItemImport)"">")
            .Append("      <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <RecipeUOM MapsTo=""RecipeUOM"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Classification MapsTo=""Classification"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <WastePercentage MapsTo=""WastePercentage"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ZoneID MapsTo=""ZoneID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ServiceTypeID MapsTo=""ServiceTypeID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </RecipeItems>")
            ' The BOM components; they are resolved only for records whose RecordType is BOM.
            .Append("   <BOMItems MapsTo=""BOMItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of BOMItemImport)"">")
            .Append("      <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <RecipeUOM MapsTo=""RecipeUOM"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <InventoryUnit MapsTo=""InventoryUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <WastePercentage MapsTo=""WastePercentage"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Classification MapsTo=""Classification"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ZoneID MapsTo=""ZoneID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ServiceTypeID MapsTo=""ServiceTypeID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </BOMItems>")
            ' The combo components are matched by SalesItemCode to sales items, not to inventory
            ' items.
            .Append("   <ComboItems MapsTo=""ComboItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of ComboItemImport)"">")
            .Append("      <SalesItemCode MapsTo=""SalesItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ZoneID MapsTo=""ZoneID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("      <ServiceTypeID MapsTo=""ServiceTypeID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </ComboItems>")
            .Append("</Recipe>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a record from RecipeImport.Empty without resolving any IDs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New RecipeImport(RecipeImport.Empty)
    End Function

    ''' <summary>
    ''' The IDs are resolved when the record is built, so the code that runs after creation sees IDs
    ''' as well as codes.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New RecipeImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' The record's own ItemCode is resolved by record type: as an inventory item for BOM records
    ''' and as a sales item for every other type. The combo, linked item and recipe parts are then
    ''' resolved whenever they are present, whatever the type. For example, a Combo record "C1" with
    ''' two combo items gets its ItemID from FindSalesItemId("C1"), and each combo item gets its
    ''' SalesItemID from its own SalesItemCode.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As RecipeImport = DirectCast(importRecord, RecipeImport)
        ' A BOM record's BOM is used without a null check, so every BOM record must carry a BOM.
        If record.RecordType = RecipeImport.RecipeRecordType.BOM Then
            record.ItemID = ItemService.GetItemIDByItemCode(record.ItemCode)
            For Each bomItem As BOMItemImport In record.BOM.BOMItems
                ' Each component resolves against inventory item codes, the same lookup as the
                ' BOM's own item.
                bomItem.ItemID = ItemService.GetItemIDByItemCode(bomItem.ItemCode)
            Next
        Else
            ' Non-BOM record types resolve to a sales item through the same helper used for the
            ' combo components below.
            record.ItemID = AdjustmentImportHelper.FindSalesItemId(record.ItemCode)
        End If
        ' Combo, StandardLinkedItem and SalesItemRecipe are each checked for Nothing, because a
        ' record may carry any of them or none.
        If record.Combo IsNot Nothing Then
            For Each comboItem As ComboItemImport In record.Combo.ComboItems
                comboItem.SalesItemID = AdjustmentImportHelper.FindSalesItemId(comboItem.SalesItemCode)
            Next
        End If
        ' The linked item resolves to an inventory item ID, not to a sales item.
        If record.StandardLinkedItem IsNot Nothing Then record.StandardLinkedItem.ItemID = ItemService.GetItemIDByItemCode(record.StandardLinkedItem.ItemCode)
        If record.SalesItemRecipe IsNot Nothing Then
            For Each recipeItem As RecipeItemImport In record.SalesItemRecipe.RecipeItems
                ' Each recipe line resolves its code to an inventory item ID.
                recipeItem.ItemID = ItemService.GetItemIDByItemCode(recipeItem.ItemCode)
            Next
        End If
    End Sub
End Class
