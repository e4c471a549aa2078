' Describes how a units-of-measure import row is read and turns each row into a
' UnitsofMeasureImport. A row has five columns: from unit name and description, to unit name and
' description, and conversion rate. The field-name and XML mappings mirror the same fields.
' CreateRecord builds the record from a parsed dictionary and then fills any missing unit
' description from that unit's name.
Imports Brinofen.BusinessObjects
Imports System.Collections
Imports System.Xml
Imports System.Text

Public Class UnitsofMeasureImportMapProvider
  Inherits ImportMapBaseProvider

  Overrides Function CreateRecord(ByVal dictionary As IDictionary) As Brinofen.BusinessObjects.IImportable
    Dim importItem As New Brinofen.BusinessObjects.UnitsofMeasureImport(dictionary)
    Me.PopulateRecordInternals(importItem)
    Return importItem
  End Function

  ''' <summary>
  ''' Clear comes first because Dictionary.Add throws on a duplicate key; positions 0 to 4 follow
  ''' the column order of the import row.
  ''' </summary>
  Overrides Sub InitialisePositionMapping(ByVal mapping As Generic.Dictionary(Of String, Integer))
    mapping.Clear()
    mapping.Add("FromUnitName", 0)
    mapping.Add("FromUnitDescription", 1)
    mapping.Add("ToUnitName", 2)
    mapping.Add("ToUnitDescription", 3)
    mapping.Add("ConversionRate", 4)
  End Sub

  Overrides Sub InitialiseActionItemMapping(ByVal mapping As Generic.Dictionary(Of String, String))
    mapping.Clear()
    mapping.Add("FromUnitName", "FromUnitName")
    mapping.Add("FromUnitDescription", "FromUnitDescription")
    mapping.Add("ToUnitName", "ToUnitName")
    mapping.Add("ToUnitDescription", "ToUnitDescription")
    mapping.Add("ConversionRate", "ConversionRate")
  End Sub

  Overrides Sub InitialiseXmlMapping(ByRef mapping As Xml.XmlDocument)
    Dim sb As New StringBuilder()
    With sb

      ' The root element declares a list of UnitsofMeasureImport, and each child maps one field by
      ' name with its data type.
      .Append("   <UnitsofMeasure MapsTo=""UnitsofMeasure"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of UnitsofMeasureImport)"">")
      .Append("   <FromUnitName MapsTo=""FromUnitName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <FromUnitDescription MapsTo=""FromUnitDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ToUnitName MapsTo=""ToUnitName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ToUnitDescription MapsTo=""ToUnitDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
      .Append("   <ConversionRate MapsTo=""ConversionRate"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
      .Append("   </UnitsofMeasure>")

    End With
    mapping.LoadXml(sb.ToString())
  End Sub

  Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
    Return New UnitsofMeasureImport(UnitsofMeasureImport.Empty)
  End Function

  ''' <summary>
  ''' An empty or missing description falls back to the unit name. Example: FromUnitName kg with an
  ''' empty FromUnitDescription ends with FromUnitDescription kg, while a non-empty description is
  ''' kept as given.
  ''' </summary>
  Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)

    Dim importItem As UnitsofMeasureImport = DirectCast(importRecord, UnitsofMeasureImport)

    If String.IsNullOrEmpty(importItem.FromUnitDescription) Then
      importItem.FromUnitDescription = importItem.FromUnitName
    End If

    If String.IsNullOrEmpty(importItem.ToUnitDescription) Then
      importItem.ToUnitDescription = importItem.ToUnitName
    End If

    ' Only the local reference is cleared; the caller's record keeps the filled-in descriptions.
    importItem = Nothing

  End Sub

End Class
