Imports System.Text
Imports System.Xml
Imports Brinofen.BusinessObjects


''' <summary>
''' The import maps define the column and axis mappings when importing data.
''' </summary>
Public Class AllocationImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' An empty record used in property mapping.
    ''' </summary>
    ''' <returns>An IImportable used for creating and populating the import Action Item.</returns>
    Public Overrides Function CreateEmptyRecord() As IImportable
        ' Built from AllocationImport.Empty for property mapping, so no store lookup is run here,
        ' unlike CreateRecord.
        Return New AllocationImport(AllocationImport.Empty)
    End Function

    ''' <summary>
    ''' Creates a new Imported Object.
    ''' </summary>
    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim allocationData As AllocationImport = New AllocationImport(dictionary)

        ' Resolves EntityId before the record is returned. Every created record with a store
        ' number costs one entity lookup.
        PopulateRecordInternals(allocationData)

        Return allocationData
    End Function


    ''' <summary>
    ''' Initialise the array that maps positions to properties.
    ''' </summary>
    ''' <remarks>
    ''' Ensure that the mapping precisely matches the ActionItem.Parameter{n} name, to be mapped.
    ''' Ensure that the column name is inherited from the record info.
    ''' </remarks>
    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first lets this run on an already filled dictionary without Add throwing on a
        ' duplicate key.
        mapping.Clear()
        ' Values are zero-based column positions in the fixed source layout. The keys must match
        ' those in InitialiseActionItemMapping.
        mapping.Add("StoreNumber", 0)
        mapping.Add("VendorItemCode", 1)
        mapping.Add("AllocationQuantity", 2)
        mapping.Add("AllocationFrequency", 3)
        mapping.Add("AllocationStart", 4)
        mapping.Add("AllocationEnd", 5)
    End Sub

    ''' <summary>
    ''' Initialise the array that maps properties to ActionItem Parameter{n}.
    ''' </summary>
    ''' <remarks>
    ''' Ensure that the mapping precisely matches the ActionItem.Parameter{n} name, to be mapped.
    ''' Ensure that the column name is inherited from the record info.
    ''' </remarks>
    Public Overrides Sub InitialiseActionItemMapping(mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        ' Every property maps to the ActionItem parameter of the same name. Renaming a property
        ' means changing both sides.
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("AllocationQuantity", "AllocationQuantity")
        mapping.Add("AllocationFrequency", "AllocationFrequency")
        mapping.Add("AllocationStart", "AllocationStart")
        mapping.Add("AllocationEnd", "AllocationEnd")
    End Sub

    ''' <summary>
    ''' The format of the spreadsheet is fixed, always.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        ' The fragment must stay a single Allocation root element, because LoadXml rejects more
        ' than one top-level element. The leading spaces are whitespace outside the root and are
        ' accepted.
        Dim xmlString As New StringBuilder

        With xmlString
            .Append("   <Allocation MapsTo=""Allocation"" NodeType=""Element"" ElementType=""Complex"" DataType=""AllocationImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <AllocationQuantity MapsTo=""AllocationQuantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <AllocationFrequency MapsTo=""AllocationFrequency"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <AllocationStart MapsTo=""AllocationStart"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <AllocationEnd MapsTo=""AllocationEnd"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   </Allocation>")

        End With

        mapping.LoadXml(xmlString.ToString)

    End Sub

    Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)
        ' Throws InvalidCastException for any record that is not an AllocationImport.
        With CType(importRecord, AllocationImport)
            ' Determine the ENTITY_ID field using the Store Number...
            If Not String.IsNullOrEmpty(.StoreNumber) Then
                ' Skipped for a null or empty store number, so EntityId keeps whatever value the
                ' record was built with.
                .EntityId = EntityService.GetEntityIDByStoreNumber(.StoreNumber)
            End If
        End With
    End Sub
End Class
