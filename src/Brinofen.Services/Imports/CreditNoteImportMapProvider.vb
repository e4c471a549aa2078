Imports Brinofen.BusinessObjects

Namespace DataImports

    ''' <summary>Credit note file: PurchaseOrderNumber, Reason.</summary>
    Public Class CreditNoteImportMapProvider
        Inherits ImportMapBaseProvider

        ''' <summary>
        ''' Two columns: the order number at position 0 and the reason at position 1. Clear leaves
        ''' only these.
        ''' </summary>
        Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
            mapping.Clear()
            mapping.Add("PurchaseOrderNumber", 0)
            mapping.Add("Reason", 1)
        End Sub

        ''' <summary>
        ''' Each field maps to the same name; keep it matching the position and XML mappings.
        ''' </summary>
        Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
            mapping.Clear()
            mapping.Add("PurchaseOrderNumber", "PurchaseOrderNumber")
            mapping.Add("Reason", "Reason")
        End Sub

        ''' <summary>
        ''' One complex CreditNote element typed CreditNoteImport, with the order number typed Long
        ''' and the reason typed String.
        ''' </summary>
        Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
            Dim xmlmapping As New System.Text.StringBuilder
            With xmlmapping
                .Append("<CreditNote MapsTo=""CreditNote"" NodeType=""Element"" ElementType=""Complex"" DataType=""CreditNoteImport"">")
                .Append("   <PurchaseOrderNumber MapsTo=""PurchaseOrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
                .Append("   <Reason MapsTo=""Reason"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
                .Append("</CreditNote>")
            End With
            ' Replaces any earlier content of the document.
            mapping.LoadXml(xmlmapping.ToString())
        End Sub

        Public Overrides Function CreateEmptyRecord() As IImportable
            ' Built from CreditNoteImport.Empty, not from file data.
            Return New CreditNoteImport(CreditNoteImport.Empty)
        End Function

        Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
            ' Built from the values read for the two fields.
            Return New CreditNoteImport(dictionary)
        End Function
    End Class

End Namespace
