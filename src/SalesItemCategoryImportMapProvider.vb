Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports System.Text
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces

''' <summary>
''' Maps import file columns to SalesItemCategoryImport records and fills defaults and the
''' department id as each record is created.
''' </summary>
Public Class SalesItemCategoryImportMapProvider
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
  ''' Create a SalesItemCategoryImport object from the given dictionary
  ''' </summary>
  Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
      Dim clubImportRecord As New SalesItemCategoryImport(dictionary)
      ' Defaults and the department lookup run here, so records built by this method reach
      ' Import already filled in.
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
      ' Zero-based column order of the file. Changing a number changes which column fills each
      ' property. Keys must match those in the action item mapping.
      mapping.Add("SalesItemCategoryCode", 0)
      mapping.Add("Description", 1)
      mapping.Add("SalesItemDeptCode", 2)
      mapping.Add("PosDepartmentCode", 3)
      mapping.Add("SortCode", 4)
      mapping.Add("Status", 5)
  End Sub

  ''' <summary>
  ''' Initalise the Action Item value mapping
  ''' Maps the name of the field being used, to the name of the field/column in SQL
  ''' </summary>
  ''' <param name="mapping">dictionary to map property names to sql column names</param>
  Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
      'Action item mapping
      mapping.Clear()
      ' Keys are the property names used in the position mapping; values are the SQL column
      ' names, which here are the same.
      mapping.Add("SalesItemCategoryCode", "SalesItemCategoryCode")
      mapping.Add("Description", "Description")
      mapping.Add("SalesItemDeptCode", "SalesItemDeptCode")
      mapping.Add("PosDepartmentCode", "PosDepartmentCode")
      mapping.Add("SortCode", "SortCode")
      mapping.Add("Status", "Status")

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
          ' LoadXml throws XmlException unless the joined text is well-formed, so every element
          ' must stay inside the single SalesItemCategory root.
          .Append("   <SalesItemCategory MapsTo=""SalesItemCategory"" NodeType=""Element"" ElementType=""Complex"" DataType="""">")
          .Append("   <SalesItemCategoryCode MapsTo=""SalesItemCategoryCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   <SalesItemDeptCode MapsTo=""SalesItemDeptCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   <PosDepartmentCode MapsTo=""PosDepartmentCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   <SortCode MapsTo=""SortCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
          .Append("   </SalesItemCategory>")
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
      Return New SalesItemCategoryImport(SalesItemCategoryImport.Empty)
  End Function

  ''' <summary>
  ''' Populate given record's internals
  ''' </summary>
  ''' <param name="importRecord">the record to populate</param>
  Public Overrides Sub PopulateRecordInternals(ByVal importRecord As Brinofen.BusinessObjects.IImportable)

      Dim tmpImportRecord As SalesItemCategoryImport = CType(importRecord, SalesItemCategoryImport)

      'Check for empty value and set to default
      With tmpImportRecord
          'Description codes
          If String.IsNullOrEmpty(.Description) Then
              ' An empty description falls back to the category code.
              .Description = .SalesItemCategoryCode
          End If

          'get a reference for the sales item department id from its code
          If Not String.IsNullOrEmpty(.SalesItemDeptCode) Then
              ' The department id stays unset when the code is empty or matches no department.
              ' The insert path in SalesItemCategoryImportProvider reads this id, so a new
              ' category needs a department code that resolves.
              Dim itemSalesDept As SalesItemDepartment = SalesItemService.GetSalesItemDeptBySalesItemDept(.SalesItemDeptCode)
              If Not itemSalesDept Is Nothing Then
                  .SalesItemDeptID = itemSalesDept.SalesItemDeptID
              End If
          End If

          'Status
          If String.IsNullOrEmpty(.Status) Then
              ' An empty status defaults to "A", which GetStatusValue turns into 1.
              .Status = "A"
          End If

      End With


  End Sub

#End Region

End Class
