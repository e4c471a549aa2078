' Describes the layout of store calendar import rows and builds records from them. It supplies
' column positions for ten fields, an XML element map, and constructors for filled and empty
' records. CreateRecord here does not call PopulateRecordInternals, so every field keeps exactly
' the value the dictionary gave it.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text
Public Class StoreCalendarImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New StoreCalendarImport(StoreCalendarImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
        ' No defaulting step follows, so blank fields are not filled in before the record is
        ' returned.
        Return New StoreCalendarImport(dictionary)
    End Function

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first avoids the duplicate-key exception Dictionary.Add raises on a reused
        ' dictionary; the zero-based order runs from Calendar at 0 to Sequence at 9.
        mapping.Clear()
        mapping.Add("Calendar", 0)
        mapping.Add("FiscalYear", 1)
        mapping.Add("WeekPeriodNo", 2)
        mapping.Add("WeekStartDate", 3)
        mapping.Add("WeekEndDate", 4)
        mapping.Add("WeekPeriodName", 5)
        mapping.Add("QuarterNo", 6)
        mapping.Add("MonthPeriodName", 7)
        mapping.Add("MonthPeriodNo", 8)
        mapping.Add("Sequence", 9)
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xml As StringBuilder = New StringBuilder()

        With xml
            .Append("   <STORECALENDAR MapsTo=""StoreCalendar"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of StoreCalendarImport)"">")
            .Append("   <Calendar MapsTo=""Calendar"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            ' FiscalYear is mapped as String. The week, quarter, month and sequence numbers are
            ' Integer, and both week dates are DateTime.
            .Append("   <FiscalYear MapsTo=""FiscalYear"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <WeekPeriodNo MapsTo=""WeekPeriodNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <WeekStartDate MapsTo=""WeekStartDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <WeekEndDate MapsTo=""WeekEndDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <WeekPeriodName MapsTo=""WeekPeriodName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <QuarterNo MapsTo=""QuarterNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <MonthPeriodName MapsTo=""MonthPeriodName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <MonthPeriodNo MapsTo=""MonthPeriodNo"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   <Sequence MapsTo=""Sequence"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("   </STORECALENDAR>")

            ' LoadXml replaces whatever the passed document held and throws XmlException if the
            ' assembled text is not well-formed.
            mapping.LoadXml(xml.ToString)

        End With

    End Sub
End Class
