' Maps sales item master import data onto SalesItemMasterImport records. Three mappings describe
' the same sixteen fields: column positions for delimited input, an identity name map for action
' items, and an XML element map that also gives each field's data type. CreateRecord wraps a
' parsed field dictionary and then calls PopulateRecordInternals, which resolves group,
' department, category and brand names to IDs through services, fills defaults and normalises the
' item type's casing. The four mapping-list properties read custom ID mappings from ServiceCache
' and, on a cache miss, load them for the current source system and import entity and store them
' back under ImportCacheKeyExtras.
Imports System.Text
Imports System.Xml
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.SalesItem

''' <summary>
''' Mapping provider implementation for a itemmaster Import
''' Extends ImportMapBaseProvider
''' </summary>
''' <remarks></remarks>
Public Class SalesItemMasterImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Builds a record from one parsed row's field dictionary.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim result As New SalesItemMasterImport(dictionary)
        ' Resolving lookups here means every record built from data has its IDs, defaults and type
        ' casing settled before any later processing sees it.
        PopulateRecordInternals(result)
        Return result
    End Function

    ''' <summary>
    ''' Creates the basic mapping
    ''' Must be called in constructor so the properties are availiable to anyone using instance
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))

        ' Clear comes first because Dictionary.Add throws on a duplicate key, so calling this on
        ' an already filled mapping would otherwise fail; positions run 0 to 15, for example
        ' column 7 holds SellingAmount.
        mapping.Clear()
        mapping.Add("ItemCode", 0)
        mapping.Add("Description", 1)
        mapping.Add("ItemType", 2)
        mapping.Add("GroupName", 3)
        mapping.Add("DepartmentName", 4)
        mapping.Add("CategoryName", 5)
        mapping.Add("SellingUOM", 6)
        mapping.Add("SellingAmount", 7)
        mapping.Add("UnitSellingPrice", 8)
        mapping.Add("Barcode", 9)
        mapping.Add("BrandMake", 10)
        mapping.Add("Flavour", 11)
        mapping.Add("Size", 12)
        mapping.Add("Brand", 13)
        mapping.Add("Status", 14)
        mapping.Add("ProductCostClassificationDescription", 15)

    End Sub

    ''' <summary>
    ''' Last ditch attempt to split out a prebuilt/pre broken down row
    ''' Passed in a Data Row - to be filled with data by exploding a large string into its parts
    ''' </summary>
    ''' <param name="mapping"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))

        ' Cleared for the same duplicate-key reason; every field name maps to itself, so the
        ' action item names match the record's field names.
        mapping.Clear()
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("Description", "Description")
        mapping.Add("ItemType", "ItemType")
        mapping.Add("GroupName", "GroupName")
        mapping.Add("DepartmentName", "DepartmentName")
        mapping.Add("CategoryName", "CategoryName")
        mapping.Add("SellingUOM", "SellingUOM")
        mapping.Add("SellingAmount", "SellingAmount")
        mapping.Add("UnitSellingPrice", "UnitSellingPrice")
        mapping.Add("Barcode", "Barcode")
        mapping.Add("BrandMake", "BrandMake")
        mapping.Add("Flavour", "Flavour")
        mapping.Add("Size", "Size")
        mapping.Add("Brand", "Brand")
        mapping.Add("Status", "Status")
        mapping.Add("ProductCostClassificationDescription", "ProductCostClassificationDescription")

    End Sub

    ''' <summary>
    ''' Create the appropriate mapping to the source data
    ''' </summary>
    ''' <param name="mapping"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)

        ' Setup name mapping
        Dim sb As New StringBuilder
        ' Builds one root SalesItemMaster element with a child per field; SellingAmount and
        ' UnitSellingPrice are typed Decimal and all others String, and each MapsTo equals the
        ' element name.
        With sb
            .Append("   <SalesItemMaster MapsTo=""SalesItemMaster"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of SalesItemMasterImport)"">")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Description MapsTo=""Description"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemType MapsTo=""ItemType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <GroupName MapsTo=""GroupName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <DepartmentName MapsTo=""DepartmentName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CategoryName MapsTo=""CategoryName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SellingUOM MapsTo=""SellingUOM"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SellingAmount MapsTo=""SellingAmount"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <UnitSellingPrice MapsTo=""UnitSellingPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <Barcode MapsTo=""Barcode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <BrandMake MapsTo=""BrandMake"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Flavour MapsTo=""Flavour"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Size MapsTo=""Size"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Brand MapsTo=""Brand"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ProductCostClassificationDescription MapsTo=""ProductCostClassificationDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </SalesItemMaster>")
        End With

        ' LoadXml replaces whatever the passed document held with this mapping, and throws if the
        ' built string is not well-formed XML.
        mapping.LoadXml(sb.ToString)

    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        ' Unlike CreateRecord, this skips PopulateRecordInternals, so an empty record has no
        ' resolved IDs or defaults.
        CreateEmptyRecord = New SalesItemMasterImport(SalesItemMasterImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim oRecord As SalesItemMasterImport = CType(importRecord, SalesItemMasterImport)
        Dim ItemGroup As SalesItemGroup
        Dim ItemDepartment As SalesItemDepartment
        Dim ItemCategory As SalesItemCategory
        Dim Brand As Brand

        'If the field's value is not set, then initialise with the default ItemType value
        If String.IsNullOrEmpty(oRecord.ItemType) Then
            ' An empty ItemType defaults to the Sales enum name, which also means the casing
            ' checks below always see a non-empty value.
            oRecord.ItemType = SalesItem.SalesItemType.Sales.ToString
        End If

        If (Not String.IsNullOrEmpty(oRecord.GroupName)) Then
            ' If no group matches the name, ItemGroupID is left as it was rather than cleared.
            ItemGroup = SalesItemGroupService.GetSalesItemGroupBySalesItemGroup(oRecord.GroupName)
            If (ItemGroup IsNot Nothing) Then
                oRecord.ItemGroupID = ItemGroup.SalesItemGroupID
            End If
        End If

        ' Category resolution sits inside this block because the category lookup needs the
        ' department name; with no department, CategoryName is left untouched and no category ID
        ' is set.
        If (Not String.IsNullOrEmpty(oRecord.DepartmentName)) Then
            ItemDepartment = SalesItemService.GetSalesItemDeptBySalesItemDept(oRecord.DepartmentName)
            If (ItemDepartment IsNot Nothing) Then
                oRecord.ItemDepartmentID = ItemDepartment.SalesItemDeptID
            End If


            ' Or evaluates all three comparisons, and VB string equality treats Nothing as empty;
            ' for example, department "Bakery" with category "NA" becomes category "Bakery - N/A".
            If ((String.IsNullOrEmpty(oRecord.CategoryName)) Or (oRecord.CategoryName = "N/A") Or (oRecord.CategoryName = "NA")) Then
                oRecord.CategoryName = oRecord.DepartmentName & " - " & "N/A"
            End If


            ' The lookup uses both category and department names, so the same category name can
            ' resolve differently under different departments.
            ItemCategory = SalesItemService.GetSalesItemCategoryByCategoryDepartment(oRecord.CategoryName, oRecord.DepartmentName)
            If (ItemCategory IsNot Nothing) Then
                oRecord.ItemCategoryID = ItemCategory.ItemSalesCategoryId
            End If

        End If

        ' Records whether the selling unit of measure exists, as a flag rather than an error, so
        ' later steps decide what to do with unknown units.
        oRecord.UomExist = UnitOfMeasureService.CheckUnitOfMeasureExists(oRecord.SellingUOM)

        ' A zero amount becomes 1, so an imported amount of 0 is treated as a single selling unit.
        If oRecord.SellingAmount = 0D Then
            oRecord.SellingAmount = 1D
        End If

        If (Not String.IsNullOrEmpty(oRecord.Brand)) Then
            ' The lookup uses the Brand field, not BrandMake; an unmatched brand leaves BrandID
            ' unchanged.
            Brand = BrandService.GetByBrand(oRecord.Brand, Nothing)
            If (Brand IsNot Nothing) Then
                oRecord.BrandID = Brand.BrandID
            End If
        End If

        ' UCase makes the match case-insensitive, so "sales" or "SALES" is rewritten to the enum's
        ' own name; a value matching none of the three types is kept exactly as imported.
        If UCase(oRecord.ItemType) = UCase(SalesItemType.Sales.ToString) Then
            oRecord.ItemType = SalesItemType.Sales.ToString
        End If


        ' Same normalisation for the combo type, for example "COMBO" becomes the enum name.
        If UCase(oRecord.ItemType) = UCase(SalesItemType.Combo.ToString) Then
            oRecord.ItemType = SalesItemType.Combo.ToString
        End If


        ' Same normalisation for the package type; at most one of the three checks can match a
        ' given value.
        If UCase(oRecord.ItemType) = UCase(SalesItemType.Package.ToString) Then
            oRecord.ItemType = SalesItemType.Package.ToString
        End If
    End Sub

    ' Find the Item by ID Mappings from the Custom ID
    Public ReadOnly Property SalesItemMappings As CustomIDMappedImportMapSourceSalesItemList
        Get
            Dim mappings As CustomIDMappedImportMapSourceSalesItemList

            ' The cache is checked on every read, so a miss reloads from the service rather than
            ' reusing anything held by this provider.
            mappings = ServiceCache.GetCustomIDMappedImportSalesItemMappings(ImportCacheKeyExtras)

            If mappings Is Nothing Then
                ' On a miss, mappings are loaded for the current mapping details' source system
                ' and import entity.
                mappings = ImportMapSourceSalesItemService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)

                ' Stores the loaded list under the same key extras used for the read above, so
                ' later reads for this import hit the cache.
                ServiceCache.InsertCustomIDMappedImportSalesItemMappings(mappings, ImportCacheKeyExtras)
            End If

            Return mappings
        End Get
    End Property

    Public ReadOnly Property SalesItemGroupMappings As CustomIDMappedImportMapSourceSalesItemGroupList
        Get
            Dim mappings As CustomIDMappedImportMapSourceSalesItemGroupList

            ' Same cache-first pattern as the sales item mappings, applied to group mappings.
            mappings = ServiceCache.GetCustomIDMappedImportSalesItemGroupMappings(ImportCacheKeyExtras)

            If mappings Is Nothing Then
                mappings = ImportMapSourceSalesItemGroupService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)

                ServiceCache.InsertCustomIDMappedImportSalesItemGroupMappings(mappings, ImportCacheKeyExtras)
            End If

            Return mappings
        End Get
    End Property

    Public ReadOnly Property SalesItemDepartmentMappings As CustomIDMappedImportMapSourceSalesItemDepartmentList
        Get
            Dim mappings As CustomIDMappedImportMapSourceSalesItemDepartmentList

            ' Same cache-first pattern, applied to department mappings, keyed by the same
            ' ImportCacheKeyExtras.
            mappings = ServiceCache.GetCustomIDMappedImportSalesItemDepartmentMappings(ImportCacheKeyExtras)

            If mappings Is Nothing Then
                mappings = ImportMapSourceSalesItemDepartmentService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)

                ServiceCache.InsertCustomIDMappedImportSalesItemDepartmentMappings(mappings, ImportCacheKeyExtras)
            End If

            Return mappings
        End Get
    End Property

    Public ReadOnly Property SalesItemCategoryMappings As CustomIDMappedImportMapSourceSalesItemCategoryList
        Get
            Dim mappings As CustomIDMappedImportMapSourceSalesItemCategoryList

            ' Same cache-first pattern, applied to category mappings; on a miss the list is loaded
            ' from the service and stored back.
            mappings = ServiceCache.GetCustomIDMappedImportSalesItemCategoryMappings(ImportCacheKeyExtras)

            If mappings Is Nothing Then
                mappings = ImportMapSourceSalesItemCategoryService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)

                ServiceCache.InsertCustomIDMappedImportSalesItemCategoryMappings(mappings, ImportCacheKeyExtras)
            End If

            Return mappings
        End Get
    End Property

End Class
