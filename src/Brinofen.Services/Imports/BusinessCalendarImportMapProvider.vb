Imports Brinofen.BusinessObjects

''' <summary>Business calendar file, one week a line: FiscalYear, QuarterNo, MonthPeriodNo, MonthPeriodName, WeekPeriodNo, WeekPeriodName, WeekStartDate, WeekEndDate, Sequence.</summary>
Public Class BusinessCalendarImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Field name to zero-based column position in a line. Clear first means repeated calls leave
    ''' exactly these nine entries, and the names must match the keys of the other two mappings.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("FiscalYear", 0)
        mapping.Add("QuarterNo", 1)
        mapping.Add("MonthPeriodNo", 2)
        mapping.Add("MonthPeriodName", 3)
        mapping.Add("WeekPeriodNo", 4)
        mapping.Add("WeekPeriodName", 5)
        mapping.Add("WeekStartDate", 6)
        mapping.Add("WeekEndDate", 7)
        mapping.Add("Sequence", 8)
    End Sub

    ''' <summary>
    ''' Each field maps to the same name, one for one. Renaming a field means changing it here, in
    ''' the position mapping and in the XML.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("FiscalYear", "FiscalYear")
        mapping.Add("QuarterNo", "QuarterNo")
        mapping.Add("MonthPeriodNo", "MonthPeriodNo")
        mapping.Add("MonthPeriodName", "MonthPeriodName")
        mapping.Add("WeekPeriodNo", "WeekPeriodNo")
        mapping.Add("WeekPeriodName", "WeekPeriodName")
        mapping.Add("WeekStartDate", "WeekStartDate")
        mapping.Add("WeekEndDate", "WeekEndDate")
        mapping.Add("Sequence", "Sequence")
    End Sub

    ''' <summary>
    ''' The XML describes one complex BusinessCalendar element, typed BusinessCalendarImport, with a
    ''' simple child for each field and its data type: numbers as Integer, names as String, week
    ''' bounds as DateTime. The spaces inside the strings only become whitespace between elements.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<BusinessCalendar MapsTo=""BusinessCalendar"" NodeType=""Element"" ElementType=""Complex"" DataType=""BusinessCalendarImport"">")
            .Append("   <FiscalYear MapsTo=""FiscalYear"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <QuarterNo MapsTo=""QuarterNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <MonthPeriodNo MapsTo=""MonthPeriodNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <MonthPeriodName MapsTo=""MonthPeriodName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <WeekPeriodNo MapsTo=""WeekPeriodNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <WeekPeriodName MapsTo=""WeekPeriodName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <WeekStartDate MapsTo=""WeekStartDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <WeekEndDate MapsTo=""WeekEndDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <Sequence MapsTo=""Sequence"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("</BusinessCalendar>")
        End With
        ' LoadXml replaces whatever the document held. It throws XmlException if an appended
        ' element is left unclosed, and NullReferenceException if the caller passes Nothing.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' An empty record is built from BusinessCalendarImport.Empty rather than from file data.
        Return New BusinessCalendarImport(BusinessCalendarImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        ' The record is built from the field values the import read, keyed by the names above.
        Return New BusinessCalendarImport(dictionary)
    End Function
End Class
