Imports Brinofen.BusinessObjects

''' <summary>Customer sales item group file: ExternalLinkID (the source system's ID), SalesItemGroup, Description.</summary>
Public Class CustomerSalesItemGroupImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Keeps the mapping details whose IDs scope the external ID lookup in PopulateRecordInternals.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' The three fields take positions 0, 1 and 2, in the order of the class summary. The
    ''' dictionary is cleared first so that Add cannot hit an existing key.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("SalesItemGroup", 1)
        mapping.Add("Description", 2)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("SalesItemGroup", "SalesItemGroup")
        mapping.Add("Description", "Description")
    End Sub

    ''' <summary>
    ''' Loads the document with a SalesItemGroup element of type CustomIDMappedSalesItemGroupImport,
    ''' whose three children are all typed String. Any earlier content is replaced.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<SalesItemGroup MapsTo=""SalesItemGroup"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedSalesItemGroupImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SalesItemGroup MapsTo=""SalesItemGroup"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</SalesItemGroup>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a blank record from Empty, with no group ID resolved.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New CustomIDMappedSalesItemGroupImport(CustomIDMappedSalesItemGroupImport.Empty)
    End Function

    ''' <summary>
    ''' The group ID is resolved as soon as the record is built, before validation and import.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedSalesItemGroupImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' The source system and entity IDs are copied before the lookup, which reads them from the
    ''' record.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemGroupImport = DirectCast(importRecord, CustomIDMappedSalesItemGroupImport)
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' Finds the group ID mapped to this ExternalLinkID. With no mapping, SalesItemGroupID is
        ' left unchanged and the group is inserted on import.
        Dim groupID As Long? = ImportMapSourceSalesItemGroupService.ListBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).GetGroupIDByExternalID(record.ExternalLinkID)
        If groupID.HasValue Then record.SalesItemGroupID = groupID.Value
    End Sub
End Class
