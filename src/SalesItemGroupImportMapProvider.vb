' Turns one incoming sales item group row into an import record with just two fields, group code
' and description. It describes that layout as column positions, field-to-property names and an
' XML element map. CreateRecord builds the record from a dictionary and then runs
' PopulateRecordInternals, so a blank description is filled with the group code.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text
Public Class SalesItemGroupImportMapProvider
    Inherits ImportMapBaseProvider


    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable

        Dim importRecord As SalesItemGroupImport = New SalesItemGroupImport(dictionary)

        PopulateRecordInternals(importRecord)

        Return importRecord

    End Function

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first avoids the duplicate-key exception Dictionary.Add would raise on a reused
        ' dictionary; column 0 is the code and column 1 the description.
        Mapping.Clear()
        Mapping.Add("SalesItemGroupCode", 0)
        Mapping.Add("Description", 1)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        Mapping.Clear()
        Mapping.Add("SalesItemGroupCode", "SalesItemGroupCode")
        Mapping.Add("Description", "Description")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef Mapping As XmlDocument)
        Dim xml As StringBuilder = New StringBuilder()

        With xml
            .Append("   <SalesItemGroup MapsTo=""SalesItemGroup"" NodeType=""Element"" ElementType=""Complex"" DataType="""">")
            .Append("   <SalesItemGroupCode MapsTo=""SalesItemGroupCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")

            .Append("   </SalesItemGroup>")

            Mapping.LoadXml(xml.ToString)

        End With
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' This path skips PopulateRecordInternals, so no description default is applied.
        Return New SalesItemGroupImport(SalesItemGroupImport.Empty)

    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        ' The cast throws InvalidCastException for any record that is not a SalesItemGroupImport.
        Dim importsalesItemgroup As SalesItemGroupImport = CType(importRecord, SalesItemGroupImport)

        'populate description if not specified
        If String.IsNullOrEmpty(importsalesItemgroup.Description) Then importsalesItemgroup.Description = importsalesItemgroup.SalesItemGroupCode

    End Sub
End Class
