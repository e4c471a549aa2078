' Turns one incoming sales item department row into an import record and describes its layout in
' three ways: column positions, field-to-property names and an XML element map. CreateRecord
' builds the record from a dictionary of field values and then runs PopulateRecordInternals.
' Because of that, a record it returns never has an empty description or status, even when the
' source left them blank.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text
Public Class SalesItemDepartmentImportMapProvider
    Inherits ImportMapBaseProvider


    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable

        Dim importRecord As SalesItemDepartmentImport = New SalesItemDepartmentImport(dictionary)

        ' Defaults are applied before the record is returned, so later code never sees an empty
        ' Description or Status.
        PopulateRecordInternals(importRecord)

        Return importRecord

    End Function

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Dictionary.Add throws on a duplicate key, so clearing first lets the same dictionary be
        ' initialised more than once; positions are zero-based column indexes.
        Mapping.Clear()
        Mapping.Add("SalesItemDeptCode", 0)
        Mapping.Add("Description", 1)
        Mapping.Add("SortCode", 2)
        Mapping.Add("Status", 3)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))

        Mapping.Clear()
        Mapping.Add("SalesItemDeptCode", "SalesItemDeptCode")
        Mapping.Add("Description", "Description")
        Mapping.Add("SortCode", "SortCode")
        Mapping.Add("Status", "Status")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef Mapping As XmlDocument)
        Dim xml As StringBuilder = New StringBuilder()

        With xml
            .Append("   <SalesItemDepartment MapsTo=""SalesItemDepartment"" NodeType=""Element"" ElementType=""Complex"" DataType="""">")
            .Append("   <SalesItemDeptCode MapsTo=""SalesItemDeptCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            ' SortCode is the only field declared Long; the other three are strings.
            .Append("   <SortCode MapsTo=""SortCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")

            .Append("   </SalesItemDepartment>")

            Mapping.LoadXml(xml.ToString)

        End With
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' Unlike CreateRecord, this path does not run PopulateRecordInternals, so the empty record
        ' gets no defaulted description or status.
        Return New SalesItemDepartmentImport(SalesItemDepartmentImport.Empty)

    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As BusinessObjects.IImportable)
        ' The cast throws InvalidCastException for any other record type. The defaults below copy
        ' the code into a blank description and set a blank status to "A", which GetStatusValue in
        ' the provider turns into 1.
        Dim importSalesItemDept As SalesItemDepartmentImport = CType(importRecord, SalesItemDepartmentImport)

        'populate description if not specified
        If String.IsNullOrEmpty(importSalesItemDept.Description) Then importSalesItemDept.Description = importSalesItemDept.SalesItemDeptCode

        'default field names
        If String.IsNullOrEmpty(importSalesItemDept.Status) Then importSalesItemDept.Status = "A"

    End Sub
End Class
