Imports Brinofen.BusinessObjects

''' <summary>Inventory adjustment file: StoreNumber, ItemCode, AdjustmentDate, AdjustmentType, Reason, Quantity, Unit.</summary>
Public Class InventoryAdjustmentImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' These are zero-based column positions: in a line such as "S1,ABC,...", index 0 is the store
    ''' number and index 6 is the unit.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("AdjustmentDate", 2)
        mapping.Add("AdjustmentType", 3)
        mapping.Add("Reason", 4)
        mapping.Add("Quantity", 5)
        mapping.Add("Unit", 6)
    End Sub

    ''' <summary>
    ''' This maps each record field to the parameter element read from an action item. Every name
    ''' here is identical to its field.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("AdjustmentDate", "AdjustmentDate")
        mapping.Add("AdjustmentType", "AdjustmentType")
        mapping.Add("Reason", "Reason")
        mapping.Add("Quantity", "Quantity")
        mapping.Add("Unit", "Unit")
    End Sub

    ''' <summary>
    ''' Describes one adjustment element. Quantity is read as Double, AdjustmentDate as DateTime,
    ''' and every other field as String.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<InventoryAdjustment MapsTo=""InventoryAdjustment"" NodeType=""Element"" ElementType=""Complex"" DataType=""InventoryAdjustmentImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <AdjustmentDate MapsTo=""AdjustmentDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <AdjustmentType MapsTo=""AdjustmentType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Reason MapsTo=""Reason"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("   <Unit MapsTo=""Unit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</InventoryAdjustment>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' ImportActionItemImportSourceProvider uses this empty record when an action item cannot
        ' be read.
        Return New InventoryAdjustmentImport(InventoryAdjustmentImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New InventoryAdjustmentImport(dictionary)
        ' IDs are resolved while the record is built, so the validator and
        ' InventoryAdjustmentImportProvider find EntityID, ItemID and ReasonTypeId already set.
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As InventoryAdjustmentImport = DirectCast(importRecord, InventoryAdjustmentImport)
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        record.ItemID = ItemService.GetItemIDByItemCode(record.ItemCode)
        Dim reasonType As DropDownListService.ListType
        ' The adjustment type is matched, ignoring case, against the ListType member named
        ' "Reason_" followed by the type, so a type of "waste" is looked up as "Reason_waste". If
        ' no member matches, ReasonTypeId keeps its earlier value and nothing is reported here.
        If [Enum].TryParse("Reason_" & record.AdjustmentType, True, reasonType) Then record.ReasonTypeId = reasonType
    End Sub
End Class
