' Creates FormStructureDataImport records for the import framework and supplies the XML map that
' ties input elements to their fields. CreateRecord fills a record from a dictionary, then looks
' up its entity ID by store number through an entity service that is resolved lazily.
' InitialiseXmlMapping loads a fixed four-field map into the caller's document.
Imports System.Text
Imports System.Xml
Imports Brinofen.BusinessObjects
Imports Brinofen.Common

Public Class FormStructureDataImportMapProvider
    Inherits ImportMapBaseProvider

    Private _entityService As Interfaces.IEntityService
    ''' <summary>
    ''' Resolved from the IoC container on first use and then cached, so later calls reuse the same
    ''' instance.
    ''' </summary>
    Private ReadOnly Property EntityService As Interfaces.IEntityService
        Get
            If _entityService Is Nothing Then
                _entityService = IoC.Resolve(Of Interfaces.IEntityService)()
            End If
            Return _entityService
        End Get
    End Property

    Public Overloads Overrides Function CreateEmptyRecord() As IImportable
        Return New FormStructureDataImport(FormStructureDataImport.Empty)
    End Function
    Public Overrides Function CreateRecord(dictionary As IDictionary) As IImportable
        Dim record = New FormStructureDataImport(dictionary)

        ' Runs after the constructor has filled StoreNumber from the dictionary, since the lookup
        ' reads it.
        Dim entityId As Long = EntityService.GetEntityIdByStoreNumber(record.StoreNumber)
        record.EntityId = entityId

        Return record
    End Function
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)
        Dim bldr As StringBuilder = New StringBuilder()
        With bldr
            .Append("<FormStructureData MapsTo=""FormStructureData"" NodeType=""Element"" ElementType=""Complex"" DataType=""FormStructureDataImport"">")
            .Append("  <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("  <DateKey MapsTo=""DateKey"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("  <ExtraKey MapsTo=""ExtraKey"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("  <XmlData MapsTo=""XmlData"" NodeType=""Element"" ElementType=""XmlAsString"" DataType=""String"" />")
            .Append("</FormStructureData>")
        End With
        ' The appended strings form a single root element, which LoadXml requires; loading
        ' replaces whatever the document held before.
        mapping.LoadXml(bldr.ToString)
    End Sub
End Class
