Imports Brinofen.BusinessObjects

''' <summary>Customer sales item category file: ExternalLinkID, PosDepartmentCode (the department's source ID), ItemSalesCategory, Description, Status, ApplyGST, SortCode.</summary>
Public Class CustomerSalesItemCategoryImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Keeps the mapping details so that PopulateRecordInternals can stamp every record with their
    ''' source system and import entity IDs.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' Gives each of the seven fields its position index, 0 to 6, in the order of the class
    ''' summary. Clear comes first because Dictionary.Add throws on a key left over from an earlier
    ''' call.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("PosDepartmentCode", 1)
        mapping.Add("ItemSalesCategory", 2)
        mapping.Add("Description", 3)
        mapping.Add("Status", 4)
        mapping.Add("ApplyGST", 5)
        mapping.Add("SortCode", 6)
    End Sub

    ''' <summary>
    ''' Maps each field to the record property of the same name. All seven pairs are identical.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("PosDepartmentCode", "PosDepartmentCode")
        mapping.Add("ItemSalesCategory", "ItemSalesCategory")
        mapping.Add("Description", "Description")
        mapping.Add("Status", "Status")
        mapping.Add("ApplyGST", "ApplyGST")
        mapping.Add("SortCode", "SortCode")
    End Sub

    ''' <summary>
    ''' Loads the document with a SalesItemCategory element of type
    ''' CustomIDMappedSalesItemCategoryImport, which replaces any earlier content. Status and
    ''' SortCode are typed Integer, ApplyGST is Boolean, and the rest are String.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<SalesItemCategory MapsTo=""SalesItemCategory"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedSalesItemCategoryImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PosDepartmentCode MapsTo=""PosDepartmentCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemSalesCategory MapsTo=""ItemSalesCategory"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <ApplyGST MapsTo=""ApplyGST"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <SortCode MapsTo=""SortCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("</SalesItemCategory>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a blank record from the type's Empty value without resolving any IDs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New CustomIDMappedSalesItemCategoryImport(CustomIDMappedSalesItemCategoryImport.Empty)
    End Function

    ''' <summary>
    ''' Fills the record from the parsed field dictionary and resolves its IDs straight away, so the
    ''' validator and the import provider both see the mapped category and department.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedSalesItemCategoryImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemCategoryImport = DirectCast(importRecord, CustomIDMappedSalesItemCategoryImport)
        ' These two IDs must be set before the lookups below, because the lookups read them back
        ' from the record.
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' Finds the category ID mapped to this ExternalLinkID for the source system and entity.
        ' With no mapping, ItemSalesCategoryID keeps its value, and the import provider then
        ' inserts a new category.
        Dim categoryID As Long? = ImportMapSourceSalesItemCategoryService.ListBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).GetCategoryIDByExternalID(record.ExternalLinkID)
        If categoryID.HasValue Then record.ItemSalesCategoryID = categoryID.Value
        ' PosDepartmentCode is resolved through the department mappings of the same source system
        ' and entity, so the department must already have been imported under that source. If it
        ' was not, SalesItemDeptID stays unset and the validator rejects the record.
        Dim deptID As Long? = ImportMapSourceSalesItemDepartmentService.ListBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).GetDepartmentIDByExternalID(record.PosDepartmentCode)
        If deptID.HasValue Then record.SalesItemDeptID = deptID.Value
    End Sub
End Class
