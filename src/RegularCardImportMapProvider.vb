''' <summary>
''' Supplies the import framework with regular card records and with two mappings that show where
''' each record property comes from. Records are created either empty or from a dictionary of
''' values. Flat-file input is located by column position, and XML input is located by element name.
''' Both mappings fill the same three properties: CardNumber, PINCode and CurrencyCode.
''' </summary>
Public Class RegularCardImportMapProvider
       Inherits ImportMapBaseProvider

       Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
           Return New BusinessObjects.RegularCardImport(BusinessObjects.RegularCardImport.Empty)
       End Function

       Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
           Return New BusinessObjects.RegularCardImport(dictionary)
       End Function

       ''' <summary>
       ''' This method initialises the position mappings dictionary.
       ''' </summary>
       ''' <remarks>Dictionary keys are the name of the property that is being imported,
       ''' the value is the position in the flat file.</remarks>
       Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
           ' Clearing first leaves the passed dictionary with exactly these three entries, and it
           ' stops Add from throwing on a key that is already present.
           mapping.Clear()
           ' Positions are zero-based, so the first field of a row becomes CardNumber, the second
           ' becomes PINCode and the third becomes CurrencyCode.
           mapping.Add("CardNumber", 0)
           mapping.Add("PINCode", 1)
           mapping.Add("CurrencyCode", 2)
       End Sub

       Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
           Dim schema As New System.Text.StringBuilder

           With schema
               .Append("       <row MapsTo=""RegularCardImport"" NodeType=""Element"" ElementType=""Complex"" DataType=""RegularCardImport"">")
               .Append("           <CardNumber MapsTo=""CardNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
               ' The XML element name differs from the property here: a source file must use
               ' PinNumber, which fills PINCode.
               .Append("           <PinNumber MapsTo=""PINCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
               .Append("           <CurrencyCode MapsTo=""CurrencyCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
               .Append("       </row>")
           End With

           ' LoadXml replaces whatever the passed document held with this mapping.
           mapping.LoadXml(schema.ToString)
       End Sub

   End Class
