Imports System.Text
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Constants
Imports System.Xml
Imports Brinofen.Services.Constants
Imports TrafficDataImport = Brinofen.BusinessObjects.TrafficDataImport

''' <summary>
''' Maps traffic count files onto TrafficDataImport records, one store, business day, reading
''' period and count per row.
''' </summary>
Public Class TrafficDataImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim importRecord As New Brinofen.BusinessObjects.TrafficDataImport(dictionary)
        PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    ''' <summary>
    ''' Column positions are zero-based, so the traffic count is the fourth field. Clearing
    ''' first lets the same dictionary be reinitialised without Add failing on duplicate keys.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()

        '  Add in the actual mapping details.
        mapping.Add("StoreNumber", 0)
        mapping.Add("BusinessDay", 1)
        mapping.Add("ReadingMinutes", 2)
        mapping.Add("TrafficCount", 3)

    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)

        Dim xmlMapping As New StringBuilder()
        With xmlMapping
            ' NOTE: The main node is TRAFFICDATA.

            .Append("   <TRAFFICDATA MapsTo=""TRAFFICDATA"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of TrafficDataImport)"">")
            ' Each child element maps by name onto the record property given in MapsTo, and
            ' DataType sets how its text is converted.
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <BusinessDay MapsTo=""BusinessDay"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <ReadingMinutes MapsTo=""ReadingMinutes"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <TrafficCount MapsTo=""TrafficCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   </TRAFFICDATA>")
        End With

        ' LoadXml replaces whatever the passed document held, and the built string must stay
        ' well-formed.
        mapping.LoadXml(xmlMapping.ToString())

    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New TrafficDataImport(TrafficDataImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        'Perform the sort of lookups that would normally happen in the constructor
        'for Xml and dictionary imports. For position based imports validation occurs in two
        'passes, first populating all the values, and then validating the object based on the values

        Dim traffic As TrafficDataImport = DirectCast(importRecord, TrafficDataImport)

        ' A blank store number skips the lookup and leaves EntityID as the record set it.
        If Not String.IsNullOrEmpty(traffic.StoreNumber) Then
            Dim entityID As Long = EntityService.GetEntityIDByStoreNumber(traffic.StoreNumber)
            ' A lookup result of zero means no entity for the store. It is stored as
            ' Long.MinValue, the marker the activation validator tests for a missing entity.
            traffic.EntityID = If(entityID = 0, Long.MinValue, entityID)
        End If

        traffic = Nothing

    End Sub

End Class
