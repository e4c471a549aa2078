Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports System.Text
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces

''' <summary>
''' Maps the three-column sub-group file to InventoryItemSubGroupImport records and resolves the
''' parent group id.
''' </summary>
Public Class InventoryItemSubGroupImportMapProvider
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
    ''' Create a InventoryItemSubGroupImport object from the given dictionary
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        Dim clubImportRecord As New InventoryItemSubGroupImport(dictionary)
        ' Defaults and the group lookup run as each record is created, not at import time.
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
        ' Zero-based file columns, in order: sub-group code, description, parent group code.
        ' Keys must match the action item mapping.
        mapping.Add("ItemSubGroupCode", 0)
        mapping.Add("Description", 1)
        mapping.Add("ItemGroupCode", 2)
    End Sub

    ''' <summary>
    ''' Initalise the Action Item value mapping
    ''' Maps the name of the field being used, to the name of the field/column in SQL
    ''' </summary>
    ''' <param name="mapping">dictionary to map property names to sql column names</param>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        'Action item mapping
        mapping.Clear()
        mapping.Add("ItemSubGroupCode", "ItemSubGroupCode")
        mapping.Add("Description", "Description")
        mapping.Add("ItemGroupCode", "ItemGroupCode")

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
            ' InventoryItemSubGroup as the only root.
            .Append("   <InventoryItemSubGroup MapsTo=""InventoryItemSubGroup"" NodeType=""Element"" ElementType=""Complex"" DataType="""">")
            .Append("   <ItemSubGroupCode MapsTo=""ItemSubGroupCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemGroupCode MapsTo=""ItemGroupCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </InventoryItemSubGroup>")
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
        Return New InventoryItemSubGroupImport(InventoryItemSubGroupImport.Empty)
    End Function

    ''' <summary>
    ''' Populate given record's internals
    ''' </summary>
    ''' <param name="importRecord">the record to populate</param>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As Brinofen.BusinessObjects.IImportable)

        Dim tmpImportRecord As InventoryItemSubGroupImport = CType(importRecord, InventoryItemSubGroupImport)

        'Check for empty value and set to default
        With tmpImportRecord
            'Description codes
            If String.IsNullOrEmpty(.Description) Then
                ' An empty description falls back to the sub-group code.
                .Description = .ItemSubGroupCode
            End If

            If Not String.IsNullOrEmpty(.ItemGroupCode) Then
                ' The group must already be stored when the record is created. A group
                ' inserted later in the same run is not seen by records already built, and an
                ' empty or unknown code leaves ItemGroupID unset.
                Dim itemGroup As ItemGroup = ItemGroupService.GetItemGroupByItemGroup(.ItemGroupCode)
                If Not itemGroup Is Nothing Then
                    .ItemGroupID = itemGroup.ItemGroupID
                End If
            End If

        End With

    End Sub

#End Region


End Class
