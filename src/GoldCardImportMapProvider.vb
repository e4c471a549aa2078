' Turns gold card order line data into import records for the import framework. CreateEmptyRecord
' and CreateRecord build GoldCardOrderLineItem instances, the second from a dictionary of field
' values. The action item mapping and the XML mapping pair the same five source fields with record
' properties, renaming OrderID to CustomerInformationID, PinNumber to PINCode and DateShipped to
' DateIssued, so a change to one mapping should be made in the other too.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text

Public Class GoldCardImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As IImportable

        Return New GoldCardOrderLineItem(GoldCardOrderLineItem.Empty)

    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable

        Return New GoldCardOrderLineItem(dictionary)

    End Function

    ''' <summary>
    ''' Leaves the dictionary exactly as the caller passed it, so this import uses no positional
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))

        'do nothing

    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        ' Clearing first lets this run more than once, because Dictionary.Add throws on a key that
        ' is already present.
        mapping.Clear()
        mapping.Add("OrderID", "CustomerInformationID")
        mapping.Add("CardNumber", "CardNumber")
        mapping.Add("PinNumber", "PINCode")
        mapping.Add("DateShipped", "DateIssued")
        mapping.Add("WebOrderID", "WebOrderID")

    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)

        Dim sb As New StringBuilder

        With sb
            ' The fragments are joined with no separators, and the single OrderLineItem root lets
            ' LoadXml accept the result.
            .Append("       <OrderLineItem MapsTo=""OrderLineItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""GoldCardOrderLineItem"">")

            ' Long? matches the nullable CustomerInformationID, which the validator and provider
            ' test with HasValue and Value.
            .Append("           <OrderID MapsTo=""CustomerInformationID"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long?"" />")
            .Append("           <CardNumber MapsTo=""CardNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("           <PinNumber MapsTo=""PINCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("           <DateShipped MapsTo=""DateIssued"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("           <WebOrderID MapsTo=""WebOrderID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")

            .Append("       </OrderLineItem>")

        End With

        ' LoadXml replaces whatever the passed document already held.
        mapping.LoadXml(sb.ToString)

    End Sub

End Class
