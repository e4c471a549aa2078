Imports Brinofen.BusinessObjects

''' <summary>Customer inventory item sub group file: ExternalLinkID, Name, Description.</summary>
Public Class ItemSubGroupImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Keeps the mapping details whose source system and entity IDs are stamped on each record
    ''' during population.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' Zero-based columns. For example, "S4,Frozen,Frozen goods" gives Name "Frozen" from column 1.
    ''' The dictionary is cleared first, so it holds only these three keys and Add finds no existing
    ''' key.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("Name", 1)
        mapping.Add("Description", 2)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name, with keys matching the position
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("Name", "Name")
        mapping.Add("Description", "Description")
    End Sub

    ''' <summary>
    ''' An ItemSubGroup complex element whose DataType names the record class, with three string
    ''' children.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ItemSubGroup MapsTo=""ItemSubGroup"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedItemSubGroupImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Name MapsTo=""Name"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</ItemSubGroup>")
        End With
        ' Replaces the passed document's content with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' An empty record built from the Empty instance, with no mapping lookup.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New CustomIDMappedItemSubGroupImport(CustomIDMappedItemSubGroupImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedItemSubGroupImport(dictionary)
        ' The mapped sub group ID is set before the record is returned, so the provider can choose
        ' between update and insert.
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' The source system and entity IDs are stamped first because the mapping query filters by
    ''' them.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedItemSubGroupImport = DirectCast(importRecord, CustomIDMappedItemSubGroupImport)
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' Takes the first mapping whose source sub group ID equals the record's external link ID.
        ' With no match, ItemSubGroupID is left as it was, and the import provider reads that as a
        ' new sub group.
        Dim mapping As CustomIDMappedImportMapSourceItemSubGroup = ImportMapSourceItemSubGroupService.GetBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).FirstOrDefault(Function(m) m.SourceItemSubGroupID = record.ExternalLinkID)
        If mapping IsNot Nothing Then record.ItemSubGroupID = mapping.ItemSubGroupID
    End Sub
End Class
