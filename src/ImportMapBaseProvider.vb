' Base class for import map providers: it holds the MappingDetails that the other members read,
' gives empty overridable hooks for each mapping form, and leaves record creation to subclasses.
' MappingDetails must be set before StoreMappings is read, because both the cache key and the
' database lookup come from its source system and entity IDs. SerializeDictionary turns grouped
' import records into one XML stream, using a serializer cache shared by all instances.
Imports Brinofen.BusinessObjects
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public MustInherit Class ImportMapBaseProvider
    Implements IImportMapProvider

    Private _importMapSourceSystem As Long = Long.MinValue
    Private _importEntityID As Long = Long.MinValue
    Private _importMapFields As List(Of ImportMapSourceMappingTypes) = New List(Of ImportMapSourceMappingTypes)
    Private _dataImportMappedDetails As DataImportMappedDetails
    ''' <summary>
    ''' Shared by all providers and guarded by SyncLock, because the framework does not cache
    ''' XmlSerializer instances built with XmlAttributeOverrides, and each construction generates a
    ''' new assembly.
    ''' </summary>
    Private Shared ReadOnly _serializerCache As New Dictionary(Of Type, XmlSerializer)

    Public Sub New()
        ' Each new provider asks ServiceCache to drop import entity mappings before any
        ' StoreMappings read.
        ServiceCache.RemoveImportEntityMappings("")
    End Sub

    Protected ReadOnly Property ImportCacheKeyExtras() As String
        Get
            ' Joins the source system and entity IDs with an underscore, so 5 and 12 give 5_12 and
            ' each pairing has its own cache entry.
            Return String.Format("{0}_{1}", MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
        End Get
    End Property

    Public ReadOnly Property StoreMappings As BusinessObjects.ImportMapSourceEntityList
        Get
            ' On a cache hit the cached list is returned; on a miss the list is loaded from the
            ' database and stored under the same key for later reads.
            Dim oList As BusinessObjects.ImportMapSourceEntityList = ServiceCache.GetImportEntityMappings(ImportCacheKeyExtras)

            If oList Is Nothing Then
                oList = ImportMapSourceEntityService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
                ServiceCache.InsertImportEntityMappings(oList, ImportCacheKeyExtras)
            End If

            Return oList
        End Get
    End Property

    Public Overridable Function GetDefaultXmlSchema() As String Implements IImportMapProvider.GetDefaultXmlSchema
        Return String.Empty
    End Function

    Public Overridable Function SerializeDictionary(ByVal importRecordDictionary As Dictionary(Of Long?, List(Of IImportable))) As MemoryStream
        Dim ms As New MemoryStream

        'XmlAttributeOverrides used to ensure that the "ExternalValidator" XmlElement gets ignored so it doesn't 
        'get laboriously recursed through like it does by default when serialized by the XmlSerializer 
        Dim xOverride As New XmlAttributeOverrides

        Dim xOverrideAttributes = New XmlAttributes With {.XmlIgnore = True}

        ' At least one record is needed: an empty dictionary or an empty first list leaves this
        ' Nothing, and the next line throws. The first record's type picks the serializer used for
        ' every item below.
        Dim oImportRecord As IImportable = importRecordDictionary.FirstOrDefault.Value.FirstOrDefault()
        xOverride.Add(oImportRecord.GetType, "ExternalValidator", xOverrideAttributes)

        Dim oSerializer As XmlSerializer = Nothing
        SyncLock _serializerCache
            If Not _serializerCache.TryGetValue(oImportRecord.GetType, oSerializer) Then
                oSerializer = New XmlSerializer(oImportRecord.GetType, xOverride)
                _serializerCache.Add(oImportRecord.GetType, oSerializer)
            End If
        End SyncLock

        Dim oSettings As New XmlWriterSettings
        ' With fragment conformance and no declaration, the records can be written one after
        ' another inside the single MxDataImport element.
        oSettings.ConformanceLevel = ConformanceLevel.Fragment
        oSettings.OmitXmlDeclaration = True

        Using oXmlWriter As XmlWriter = XmlWriter.Create(ms, oSettings)
            oXmlWriter.WriteStartElement("MxDataImport")
            For Each kve As KeyValuePair(Of Long?, List(Of IImportable)) In importRecordDictionary
                For Each item As IImportable In kve.Value
                    oSerializer.Serialize(oXmlWriter, item)
                Next
            Next
            oXmlWriter.WriteEndElement()
        End Using

        ' The writer leaves the MemoryStream open when disposed, so the stream is rewound and
        ' returned for the caller to read and dispose.
        ms.Position = 0
        Return ms
    End Function

    ''' <summary>
    ''' These hooks are empty, so a derived provider overrides only the ones it needs.
    ''' </summary>
    Public Overridable Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String)) Implements IImportMapProvider.InitialiseActionItemMapping
    End Sub

    Public Overridable Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer)) Implements IImportMapProvider.InitialisePositionMapping
    End Sub

    Public Overridable Sub InitialiseCrossTabPositionMapping(mapping As Dictionary(Of String, KeyValuePair(Of Integer, Integer))) Implements IImportMapProvider.InitialiseCrossTabPositionMapping

    End Sub

    Public Overridable Sub InitialiseXmlMapping(ByRef mapping As XmlDocument) Implements IImportMapProvider.InitialiseXmlMapping
    End Sub

    Public Overridable Sub PopulateRecordInternals(importRecord As BusinessObjects.IImportable) Implements IImportMapProvider.PopulateRecordInternals
    End Sub

    Public Overridable Sub InitialiseImportProcess() Implements IImportMapProvider.InitialiseImportProcess
    End Sub

    Public MustOverride Function CreateEmptyRecord() As IImportable Implements IImportMapProvider.CreateEmptyRecord

    Public MustOverride Function CreateRecord(ByVal dictionary As IDictionary) As IImportable Implements IImportMapProvider.CreateRecord

    Public Property MappingDetails() As DataImportMappedDetails
        Get
            Return _dataImportMappedDetails
        End Get
        Set(value As DataImportMappedDetails)
            _dataImportMappedDetails = value
        End Set
    End Property
End Class
