Imports Brinofen.BusinessObjects

''' <summary>Forecast file, one store day a line: StoreNumber, BusinessDay, GenerationDate, Sales, TransactionCount, LastYearSales, LastYearTransactionCount, ReadOnly, ForecastBasis.</summary>
Public Class ForecastImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' These are zero-based column positions in a delimited line. Index 8, the ninth column, fills
    ''' ForecastBasis, so a line needs nine fields for every field to be filled.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        ' Each Initialise method clears the dictionary first, because Dictionary.Add throws on a
        ' key that is already present and a reused dictionary would otherwise fail.
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("BusinessDay", 1)
        mapping.Add("GenerationDate", 2)
        mapping.Add("Sales", 3)
        mapping.Add("TransactionCount", 4)
        mapping.Add("LastYearSales", 5)
        mapping.Add("LastYearTransactionCount", 6)
        mapping.Add("ReadOnly", 7)
        mapping.Add("ForecastBasis", 8)
    End Sub

    ''' <summary>
    ''' This maps each record field to the name of the parameter element read from an action item's
    ''' Description. Here every element name is the same as its field name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("BusinessDay", "BusinessDay")
        mapping.Add("GenerationDate", "GenerationDate")
        mapping.Add("Sales", "Sales")
        mapping.Add("TransactionCount", "TransactionCount")
        mapping.Add("LastYearSales", "LastYearSales")
        mapping.Add("LastYearTransactionCount", "LastYearTransactionCount")
        mapping.Add("ReadOnly", "ReadOnly")
        mapping.Add("ForecastBasis", "ForecastBasis")
    End Sub

    ''' <summary>
    ''' This describes the XML form of one forecast: a complex Forecast element whose simple
    ''' children each name the field they fill (MapsTo) and the type the value is read as. For
    ''' example, Sales is read as Decimal and ReadOnly as Boolean.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Forecast MapsTo=""Forecast"" NodeType=""Element"" ElementType=""Complex"" DataType=""ForecastImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <BusinessDay MapsTo=""BusinessDay"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <GenerationDate MapsTo=""GenerationDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <Sales MapsTo=""Sales"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <TransactionCount MapsTo=""TransactionCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <LastYearSales MapsTo=""LastYearSales"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <LastYearTransactionCount MapsTo=""LastYearTransactionCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <ReadOnly MapsTo=""ReadOnly"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <ForecastBasis MapsTo=""ForecastBasis"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</Forecast>")
        End With
        ' LoadXml replaces whatever the passed document already held.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' ImportActionItemImportSourceProvider falls back on this empty record when an action item
    ''' cannot be read.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ForecastImport()
    End Function

    ''' <summary>
    ''' Unlike the inventory adjustment and item group maps, no PopulateRecordInternals call
    ''' follows. The store is not resolved here, and ForecastImportValidator looks it up by store
    ''' number instead.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Return New ForecastImport(dictionary)
    End Function
End Class
