Imports Brinofen.BusinessObjects

''' <summary>Customer sales item department file: ExternalLinkID, SalesItemDept, Description, ApplyGST, SortCode, Status.</summary>
Public Class CustomerSalesItemDepartmentImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Keeps the mapping details whose source system and import entity IDs are copied onto each
    ''' record.
    ''' </summary>
    Public Sub New(ByVal mappings As DataImportMappedDetails)
        MyBase.New()
        MappingDetails = mappings
    End Sub

    ''' <summary>
    ''' Position indexes 0 to 5 follow the column order of the class summary. Clearing first keeps
    ''' Add from throwing on a key already present.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("ExternalLinkID", 0)
        mapping.Add("SalesItemDept", 1)
        mapping.Add("Description", 2)
        mapping.Add("ApplyGST", 3)
        mapping.Add("SortCode", 4)
        mapping.Add("Status", 5)
    End Sub

    ''' <summary>
    ''' Each of the six fields maps to the record property of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("ExternalLinkID", "ExternalLinkID")
        mapping.Add("SalesItemDept", "SalesItemDept")
        mapping.Add("Description", "Description")
        mapping.Add("ApplyGST", "ApplyGST")
        mapping.Add("SortCode", "SortCode")
        mapping.Add("Status", "Status")
    End Sub

    ''' <summary>
    ''' Loads the document with a SalesItemDepartment element of type
    ''' CustomIDMappedSalesItemDepartmentImport, replacing its earlier content. ApplyGST is typed
    ''' Boolean, SortCode and Status Integer, and the other fields String.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<SalesItemDepartment MapsTo=""SalesItemDepartment"" NodeType=""Element"" ElementType=""Complex"" DataType=""CustomIDMappedSalesItemDepartmentImport"">")
            .Append("   <ExternalLinkID MapsTo=""ExternalLinkID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SalesItemDept MapsTo=""SalesItemDept"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ApplyGST MapsTo=""ApplyGST"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <SortCode MapsTo=""SortCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("</SalesItemDepartment>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a blank record from the type's Empty value. PopulateRecordInternals is not called, so
    ''' no department ID is resolved.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New CustomIDMappedSalesItemDepartmentImport(CustomIDMappedSalesItemDepartmentImport.Empty)
    End Function

    ''' <summary>
    ''' Resolves the department ID as soon as the record is built from the field dictionary, so the
    ''' validator and the import provider act on it.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New CustomIDMappedSalesItemDepartmentImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Unlike the category file, this file needs only one lookup: the department's own external ID.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As CustomIDMappedSalesItemDepartmentImport = DirectCast(importRecord, CustomIDMappedSalesItemDepartmentImport)
        record.ImportMapSourceSystemID = MappingDetails.ImportMapSourceSystemID
        record.ImportEntityID = MappingDetails.ImportEntityID
        ' Looks up the department ID mapped to ExternalLinkID for this source system and entity.
        ' When nothing is mapped, SalesItemDeptID is left unchanged, which sends the record down
        ' the insert branch of the import provider.
        Dim deptID As Long? = ImportMapSourceSalesItemDepartmentService.ListBySourceIDImportEntityID(record.ImportMapSourceSystemID, record.ImportEntityID).GetDepartmentIDByExternalID(record.ExternalLinkID)
        If deptID.HasValue Then record.SalesItemDeptID = deptID.Value
    End Sub
End Class
