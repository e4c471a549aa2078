Imports Brinofen.BusinessObjects

''' <summary>Customer inventory item file: ExternalLinkID, ItemCode, Description, GroupExternalLinkID, SubGroupExternalLinkID, InventoryUnit.</summary>
Public Class ItemImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Holds the mapping details that PopulateRecordInternals reads the source system ID and import
    ''' entity ID from, so they must be set before any record is created.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' Gives each field its zero-based column in a delimited line. For example, the line
    ''' "A1,ITM9,Flour,G2,S4,kg" gives ItemCode "ITM9" from column 1 and InventoryUnit "kg" from
    ''' column 5. The dictionary is cleared first, so a reused dictionary holds only these six keys
    ''' and Add does not throw on a key that is already there.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("Description", 2)
        mapping.Add("GroupExternalLinkID", 3)
        mapping.Add("SubGroupExternalLinkID", 4)
        mapping.Add("InventoryUnit", 5)
    End Sub

    ''' <summary>
    ''' Maps each field name to the record property of the same name, using the same six keys as the
    ''' position mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("Description", "Description")
        mapping.Add("GroupExternalLinkID", "GroupExternalLinkID")
        mapping.Add("SubGroupExternalLinkID", "SubGroupExternalLinkID")
        mapping.Add("InventoryUnit", "InventoryUnit")
    End Sub

    ''' <summary>
    ''' Builds the XML layout: a complex Item element whose DataType names the record class, with
    ''' six simple string children named like the position keys.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Item MapsTo=""Item"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedItemImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <GroupExternalLinkID MapsTo=""GroupExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SubGroupExternalLinkID MapsTo=""SubGroupExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <InventoryUnit MapsTo=""InventoryUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</Item>")
        End With
        ' LoadXml replaces whatever the passed document held with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a record from the Empty instance and skips the mapping lookups that CreateRecord
    ''' runs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New CustomIDMappedItemImport(CustomIDMappedItemImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedItemImport(dictionary)
        ' The record is resolved against the stored mappings before it is returned, so the
        ' validator and the import provider already see ItemID, ItemGroupID and ItemSubGroupID.
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Any of the three IDs is left as it was when no mapping matches. ItemImportProvider then
    ''' treats an unmatched item as new, and ItemImportValidator reports an unmatched group or sub
    ''' group.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedItemImport = DirectCast(importRecord, CustomIDMappedItemImport)
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' The source system and entity IDs are set above first because each lookup filters by
        ' them. The item ID comes back nullable, so it is written only when a mapping exists.
        Dim itemID As Long? = ImportMapSourceItemService.GetBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).GetItemIdBySourceItemId(record.ExternalLinkID)
        If itemID.HasValue Then record.ItemID = itemID.Value
        ' FirstOrDefault takes the first mapping whose source group ID equals the file's value. If
        ' there are duplicate mappings for one source group, the one the service lists first wins.
        Dim groupMapping As CustomIDMappedImportMapSourceItemGroup = ImportMapSourceItemGroupService.GetBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).FirstOrDefault(Function(m) m.SourceItemGroupID = record.GroupExternalLinkID)
        If groupMapping IsNot Nothing Then record.ItemGroupID = groupMapping.ItemGroupID
        ' Sub groups resolve the same way as groups, by their own external link ID, and
        ' independently of the group.
        Dim subGroupMapping As CustomIDMappedImportMapSourceItemSubGroup = ImportMapSourceItemSubGroupService.GetBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).FirstOrDefault(Function(m) m.SourceItemSubGroupID = record.SubGroupExternalLinkID)
        If subGroupMapping IsNot Nothing Then record.ItemSubGroupID = subGroupMapping.ItemSubGroupID
    End Sub
End Class
