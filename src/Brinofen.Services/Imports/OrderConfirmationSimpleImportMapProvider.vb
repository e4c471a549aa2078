Imports Brinofen.BusinessObjects

''' <summary>Simple order confirmation file, one order a line: PurchaseOrderNumber, InvoiceNumber, OrderNote.</summary>
Public Class OrderConfirmationSimpleImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Zero-based columns. For example, "1001,INV-7,Short on flour" gives the order number, the
    ''' invoice number and the note. The dictionary is cleared first, so only these three keys
    ''' remain.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", 0)
        mapping.Add("InvoiceNumber", 1)
        mapping.Add("OrderNote", 2)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name, with keys matching the position
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", "PurchaseOrderNumber")
        mapping.Add("InvoiceNumber", "InvoiceNumber")
        mapping.Add("OrderNote", "OrderNote")
    End Sub

    ''' <summary>
    ''' Builds the layout and loads it into the passed document.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            ' Uses the same root element name as the line-level confirmation file, but its
            ' DataType names the simple record class.
            .Append("<OrderConfirmation MapsTo=""OrderConfirmation"" NodeType=""Element"" ElementType=""Complex"" DataType=""OrderConfirmationSimpleImport"">")
            ' The order number is typed Long, while the invoice number and note stay strings.
            .Append("   <PurchaseOrderNumber MapsTo=""PurchaseOrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <InvoiceNumber MapsTo=""InvoiceNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <OrderNote MapsTo=""OrderNote"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</OrderConfirmation>")
        End With
        ' Replaces the passed document's content with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' An empty record from the Empty instance.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New OrderConfirmationSimpleImport(OrderConfirmationSimpleImport.Empty)
    End Function

    ''' <summary>
    ''' There is no population step: the validator and the import provider use the parsed order
    ''' number, invoice number and note as they stand.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Return New OrderConfirmationSimpleImport(dictionary)
    End Function
End Class
