Imports Brinofen.BusinessObjects

''' <summary>Customer inventory item group file: ExternalLinkID (the source system's ID), Name, Description.</summary>
Public Class ItemGroupImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' The mapping details are kept so that PopulateRecordInternals can copy the source system ID
    ''' and import entity ID from them into every record.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' These are zero-based column positions: ExternalLinkID is in column 0 and Description in
    ''' column 2.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("Name", 1)
        mapping.Add("Description", 2)
    End Sub

    ''' <summary>
    ''' Every parameter element name here is identical to its field name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("Name", "Name")
        mapping.Add("Description", "Description")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ItemGroup MapsTo=""ItemGroup"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedItemGroupImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Name MapsTo=""Name"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</ItemGroup>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' ImportActionItemImportSourceProvider falls back on this empty record when an action item
        ' cannot be read.
        Return New CustomIDMappedItemGroupImport(CustomIDMappedItemGroupImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedItemGroupImport(dictionary)
        ' The source IDs and the item group are resolved while the record is built, before
        ' validation sees it.
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedItemGroupImport = DirectCast(importRecord, CustomIDMappedItemGroupImport)
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' All group mappings for this source system and import entity are fetched, and the first
        ' one whose SourceItemGroupID equals the record's ExternalLinkID is used. If duplicates
        ' exist, only the first counts.
        Dim mapping As CustomIDMappedImportMapSourceItemGroup = ImportMapSourceItemGroupService.GetBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).FirstOrDefault(Function(m) m.SourceItemGroupID = record.ExternalLinkID)
        ' With no match, ItemGroupID keeps its earlier value and no error is raised here.
        If mapping IsNot Nothing Then record.ItemGroupID = mapping.ItemGroupID
    End Sub
End Class
