Imports Brinofen.BusinessObjects

''' <summary>Entity file: StoreNumber, Entity (name), EntityType, OwnerStoreNumber, Zone.</summary>
Public Class EntityImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' StoreNumber, Entity, EntityType, OwnerStoreNumber and Zone take positions 0 to 4. The
    ''' dictionary is cleared first so Add finds no earlier keys.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("Entity", 1)
        mapping.Add("EntityType", 2)
        mapping.Add("OwnerStoreNumber", 3)
        mapping.Add("Zone", 4)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("Entity", "Entity")
        mapping.Add("EntityType", "EntityType")
        mapping.Add("OwnerStoreNumber", "OwnerStoreNumber")
        mapping.Add("Zone", "Zone")
    End Sub

    ''' <summary>
    ''' Loads the document with an Entity element of type EntityImport, whose five children are all
    ''' typed String. Any earlier content is replaced.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Entity MapsTo=""Entity"" NodeType=""Element"" ElementType=""Complex"" DataType=""EntityImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Entity MapsTo=""Entity"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <EntityType MapsTo=""EntityType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <OwnerStoreNumber MapsTo=""OwnerStoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</Entity>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a blank record from Empty without resolving store, owner, type or zone IDs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New EntityImport(EntityImport.Empty)
    End Function

    ''' <summary>
    ''' Resolves the IDs as soon as the record is built, so the validator and the import provider
    ''' see them.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New EntityImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As EntityImport = DirectCast(importRecord, EntityImport)
        ' The store's own ID comes from its number. The import provider updates when this ID is
        ' positive and inserts otherwise.
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        ' The owner is looked up only when a number is given. Otherwise OwnerEntityID keeps its
        ' value, and the validator does not flag it.
        If Not String.IsNullOrEmpty(record.OwnerStoreNumber) Then record.OwnerEntityID = EntityService.GetEntityIDByStoreNumber(record.OwnerStoreNumber)
        Dim entityType As EntityType
        ' Set to -1 before parsing, so an unknown type name leaves -1, which the validator rejects
        ' with its check for below zero.
        record.EntityTypeID = -1
        ' Parses the EntityType name ignoring case, so "store" matches a member named Store.
        If [Enum].TryParse(record.EntityType, True, entityType) Then record.EntityTypeID = CLng(entityType)
        ' With no zone of that name, ZoneID keeps its value. The validator rejects a named zone
        ' that did not resolve.
        Dim zone As Zone = ZoneService.GetZoneByName(record.Zone)
        If zone IsNot Nothing Then record.ZoneID = zone.ZoneID
    End Sub
End Class
