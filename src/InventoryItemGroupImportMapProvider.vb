Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports System.Text
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces

''' <summary>
''' Maps the two-column item group file to InventoryItemGroupImport records.
''' </summary>
Public Class InventoryItemGroupImportMapProvider
    Inherits ImportMapBaseProvider

#Region "Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Create a InventoryItemGroupImport object from the given dictionary
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim clubImportRecord As New InventoryItemGroupImport(dictionary)
        ' The description default is applied as each record is created, before it reaches
        ' Import.
        PopulateRecordInternals(clubImportRecord)
        Return clubImportRecord
    End Function

    ''' <summary>
    ''' Initalise the ordinal position value mapping
    ''' Maps the property names to the position of the object in the file (starting from zero)
    ''' </summary>
    ''' <param name="mapping">dictionary to map property names to position found in file</param>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        'ordinal position mapping
        mapping.Clear()
        ' Zero-based file columns, with the code first and the description second. Keys must
        ' match the action item mapping.
        mapping.Add("ItemGroupCode", 0)
        mapping.Add("Description", 1)
    End Sub

    ''' <summary>
    ''' Initalise the Action Item value mapping
    ''' Maps the name of the field being used, to the name of the field/column in SQL
    ''' </summary>
    ''' <param name="mapping">dictionary to map property names to sql column names</param>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        'Action item mapping
        mapping.Clear()
        mapping.Add("ItemGroupCode", "ItemGroupCode")
        mapping.Add("Description", "Description")

    End Sub

    ''' <summary>
    ''' Initialise the XML export mapping
    ''' Maps the object properties to the output XML element/attribute names
    ''' </summary>
    ''' <param name="mapping">the Xml mapping doucument to populate</param>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        'Create a string builder to hold the mapping settings
        Dim sb As StringBuilder = New StringBuilder()

        'Add the mappings
        With sb
            ' LoadXml throws XmlException unless the joined text is well-formed, with
            ' InventoryItemGroup as the only root.
            .Append("   <InventoryItemGroup MapsTo=""InventoryItemGroup"" NodeType=""Element"" ElementType=""Complex"" DataType="""">")
            .Append("   <ItemGroupCode MapsTo=""ItemGroupCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </InventoryItemGroup>")
        End With

        'Load up the string into the xml document
        mapping.LoadXml(sb.ToString())
    End Sub

    ''' <summary>
    ''' Creates an 'empty' record
    ''' </summary>
    ''' <returns>an empty record</returns>
    ''' <remarks>Creates an 'empty' record</remarks>
    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
        'Instantiate a new (default) object 
        Return New InventoryItemGroupImport(InventoryItemGroupImport.Empty)
    End Function

    ''' <summary>
    ''' Populate given record's internals
    ''' </summary>
    ''' <param name="importRecord">the record to populate</param>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As Brinofen.BusinessObjects.IImportable)

        Dim tmpImportRecord As InventoryItemGroupImport = CType(importRecord, InventoryItemGroupImport)

        'Check for empty value and set to default
        With tmpImportRecord
            'Description codes
            If String.IsNullOrEmpty(.Description) Then
                ' An empty description falls back to the group code.
                .Description = .ItemGroupCode
            End If
        End With

    End Sub

#End Region


End Class
