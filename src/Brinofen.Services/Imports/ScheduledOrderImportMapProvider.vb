Imports Brinofen.BusinessObjects

''' <summary>Scheduled order file: EntityID, OrderDate, DeliveryDate, SkipDuplicates.</summary>
Public Class ScheduledOrderImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("EntityID", 0)
        mapping.Add("OrderDate", 1)
        mapping.Add("DeliveryDate", 2)
        mapping.Add("SkipDuplicates", 3)
    End Sub

    ''' <summary>
    ''' Each source field name maps to the record property of the same name, so the column names,
    ''' the property names and the XML element names all have to stay identical.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("EntityID", "EntityID")
        mapping.Add("OrderDate", "OrderDate")
        mapping.Add("DeliveryDate", "DeliveryDate")
        mapping.Add("SkipDuplicates", "SkipDuplicates")
    End Sub

    ''' <summary>
    ''' The XML describes one complex ScheduledOrder element whose simple children are typed here:
    ''' EntityID as Long, the two dates as DateTime and SkipDuplicates as Boolean.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ScheduledOrder MapsTo=""ScheduledOrder"" NodeType=""Element"" ElementType=""Complex"" DataType=""ScheduledOrderImport"">")
            .Append("   <EntityID MapsTo=""EntityID"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <OrderDate MapsTo=""OrderDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DeliveryDate MapsTo=""DeliveryDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <SkipDuplicates MapsTo=""SkipDuplicates"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("</ScheduledOrder>")
        End With
        ' LoadXml replaces the whole content of the passed document, so any earlier mapping in it
        ' is discarded.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ScheduledOrderImport(ScheduledOrderImport.Empty)
    End Function

    ''' <summary>
    ''' The record is built straight from the parsed values with no lookup step, so EntityID is
    ''' taken as an ID exactly as it appears in the file.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Return New ScheduledOrderImport(dictionary)
    End Function
End Class
