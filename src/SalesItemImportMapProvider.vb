' Turns imported sales item data into CustomIDMappedSalesItemImport records and resolves their
' internal IDs. InitialiseXmlMapping declares which source elements feed which record properties.
' CreateRecord builds a record from a dictionary, then PopulateRecordInternals calls MapFields to
' translate external link IDs into internal IDs through four mapping lists, and afterwards fills
' EntityID from the store number and PollPOSID from the entity. The mapping lists are cached in
' ServiceCache under ImportCacheKeyExtras. The constructor clears those entries, so the first
' lookup after construction reloads them from the services. MappingDetails must contain all four
' mapping types, or MapFields throws before the record is changed.
Imports System.Text

Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities

Partial Public Class SalesItemImportMapProvider
	Inherits ImportMapBaseProvider

	''' <summary>
	''' The record is built from the Empty template and skips PopulateRecordInternals, so it gets no
	''' ID lookups and needs no mapping details.
	''' </summary>
	Public Overrides Function CreateEmptyRecord() As IImportable
		Return New CustomIDMappedSalesItemImport(CustomIDMappedSalesItemImport.Empty)
	End Function

	Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
		' The dictionary supplies the raw field values, and the internal IDs are resolved
		' afterwards.
		Dim record As New CustomIDMappedSalesItemImport(dictionary)
		PopulateRecordInternals(record)
		Return record
	End Function

	''' <summary>
	''' Each child element names a source field, and its MapsTo names the record property, so Name
	''' feeds ItemCode, SalesPrice feeds SalesUnitPrice and Status feeds InUse as an Integer.
	''' </summary>
	Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
		Dim xmlMap As StringBuilder = New StringBuilder
		With xmlMap
			.Append("<SalesItem MapsTo=""SalesItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""SalesItemImport"">")
			.Append("	<EntityID MapsTo=""EntityID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<StoreNumber MapsTo=""StoreNumber"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("	<Name MapsTo=""ItemCode"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("	<Description MapsTo=""Description"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("	<PollCode MapsTo=""PollCode"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("	<PollCodeID MapsTo=""PollCodeID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<SalesPrice MapsTo=""SalesUnitPrice"" NodeType=""Attribute"" DataType=""Decimal"" />")
			.Append("	<Waste MapsTo=""Waste"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<Type MapsTo=""Type"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("	<ExternalID MapsTo=""ExternalLinkID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<ExternalGroupID MapsTo=""GroupExternalLinkID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<ExternalDepartmentID MapsTo=""DepartmentExternalLinkID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<ExternalCategoryID MapsTo=""CategoryExternalLinkID"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<Status MapsTo=""InUse"" NodeType=""Attribute"" DataType=""Integer"" />")
			.Append("	<Operation MapsTo=""Operation"" NodeType=""Attribute"" DataType=""String"" />")
			.Append("</SalesItem>")
		End With
		' LoadXml replaces whatever the passed document held, and it throws XmlException if the
		' built string is not well-formed.
		mapping.LoadXml(xmlMap.ToString)
	End Sub

	''' <summary>
	''' MapFields runs first, so missing mapping types abort before any entity or PollPOS lookup is
	''' done.
	''' </summary>
	Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
		Dim si As CustomIDMappedSalesItemImport = CType(importRecord, CustomIDMappedSalesItemImport)

		MapFields(CType(importRecord, CustomIDMappedSalesItemImport))

		' A store lookup happens only when no positive EntityID was supplied and the trimmed store
		' number is not blank. For example, EntityID 0 with StoreNumber " 105 " looks up "105".
		If si.EntityID <= 0 AndAlso Not String.IsNullOrEmpty(si.StoreNumber.Trim) Then
			si.EntityID = EntityService.GetEntityIDByStoreNumber(si.StoreNumber.Trim)
		End If

		' The lookup uses the EntityID after the store-number step, which can still be 0 or less.
		' When nothing is found, PollPOSID keeps its existing value.
		Dim pp As Brinofen.BusinessObjects.PollPos = PollPOSService.GetPollPOSByEntityID(si.EntityID, Nothing)
		If Not pp Is Nothing Then
			si.PollPOSID = pp.PollPOSID
		End If

		si = Nothing
	End Sub

	''' <summary>
	''' Cache-aside lookup: a miss loads the list for the current source system and import entity
	''' and stores it under the same key, so later records reuse it.
	''' </summary>
	Public ReadOnly Property SalesItemMappings() As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemList
		Get
			Dim state As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemList = ServiceCache.GetCustomIDMappedImportSalesItemMappings(ImportCacheKeyExtras)
			If state Is Nothing Then
				state = ImportMapSourceSalesItemService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
				ServiceCache.InsertCustomIDMappedImportSalesItemMappings(state, ImportCacheKeyExtras)
			End If
			Return state
		End Get
	End Property

	''' <summary>
	''' Same cache-aside pattern as SalesItemMappings, for group mappings.
	''' </summary>
	Public ReadOnly Property SalesItemGroupMappings() As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemGroupList
		Get
			Dim state As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemGroupList = ServiceCache.GetCustomIDMappedImportSalesItemGroupMappings(ImportCacheKeyExtras)
			If state Is Nothing Then
				state = ImportMapSourceSalesItemGroupService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
				ServiceCache.InsertCustomIDMappedImportSalesItemGroupMappings(state, ImportCacheKeyExtras)
			End If
			Return state
		End Get
	End Property

	''' <summary>
	''' Same cache-aside pattern as SalesItemMappings, for department mappings.
	''' </summary>
	Public ReadOnly Property SalesItemDepartmentMappings() As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemDepartmentList
		Get
			Dim state As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemDepartmentList = ServiceCache.GetCustomIDMappedImportSalesItemDepartmentMappings(ImportCacheKeyExtras)
			If state Is Nothing Then
				state = ImportMapSourceSalesItemDepartmentService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
				ServiceCache.InsertCustomIDMappedImportSalesItemDepartmentMappings(state, ImportCacheKeyExtras)
			End If
			Return state
		End Get
	End Property

	''' <summary>
	''' Same cache-aside pattern as SalesItemMappings, for category mappings.
	''' </summary>
	Public ReadOnly Property SalesItemCategoryMappings() As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList
		Get
			Dim state As Brinofen.BusinessObjects.CustomIDMappedImportMapSourceSalesItemCategoryList = ServiceCache.GetCustomIDMappedImportSalesItemCategoryMappings(ImportCacheKeyExtras)
			If state Is Nothing Then
				state = ImportMapSourceSalesItemCategoryService.ListBySourceIDImportEntityID(MappingDetails.ImportMapSourceSystemID, MappingDetails.ImportEntityID)
				ServiceCache.InsertCustomIDMappedImportSalesItemCategoryMappings(state, ImportCacheKeyExtras)
			End If
			Return state
		End Get
	End Property

	Public Sub New(ByVal mappings As DataImportMappedDetails)
		MyBase.New()
		' MappingDetails is assigned before the cache removals, and the mapping properties later
		' read it to reload the lists.
		MappingDetails = mappings

		'Clear mapping caches so that cached mappings are not used.
		ServiceCache.RemoveCustomIDMappedImportSalesItemMappings(ImportCacheKeyExtras)
		ServiceCache.RemoveCustomIDMappedImportSalesItemGroupMappings(ImportCacheKeyExtras)
		ServiceCache.RemoveCustomIDMappedImportSalesItemDepartmentMappings(ImportCacheKeyExtras)
		ServiceCache.RemoveCustomIDMappedImportSalesItemCategoryMappings(ImportCacheKeyExtras)
	End Sub

	''' <summary>
	''' Populates the actual database object's IDs mapped from Mapping Fields
	''' </summary>
	''' <param name="importRecord"></param>
	''' <remarks></remarks>
	Private Sub MapFields(ByVal importRecord As CustomIDMappedSalesItemImport)
		Dim si As CustomIDMappedSalesItemImport = importRecord

		' All five checks run before the record is touched, and each one throws MxException naming
		' the missing part.
		If MappingDetails Is Nothing Then
			Throw New MxException("Sales Item Import missing required source mapping types. SalesItem, SalesItemGroup, SalesItemDepartment and SalesItemCategory.")
		End If
		If Not MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.SalesItem) Then
			Throw New MxException("Sales Item Import missing required source mapping type SalesItem.")
		End If
		If Not MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.SalesItemGroup) Then
			Throw New MxException("Sales Item Import missing required source mapping type SalesItemGroup.")
		End If
		If Not MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.SalesItemDepartment) Then
			Throw New MxException("Sales Item Import missing required source mapping type SalesItemDeparment.")
		End If
		If Not MappingDetails.ImportMapFields.Contains(ImportMapSourceMappingTypes.SalesItemCategory) Then
			Throw New MxException("Sales Item Import missing required source mapping type SalesItemCategory.")
		End If

		'Retrieve the import map source system ID from the mapping details object
		si.ImportMapSourceID = MappingDetails.ImportMapSourceSystemID
		'Retrieve the import entity ID
		si.ImportEntityID = MappingDetails.ImportEntityID
		'Load the import record's global import record cache keys
		si.ImportCacheKeyExtras = ImportCacheKeyExtras

		' External IDs are compared as strings, so ExternalLinkID 77 is looked up as "77". When no
		' mapping matches, HasValue is False and SalesItemID keeps whatever value the record
		' already had.
		Dim salesItemID As Nullable(Of Int64) = SalesItemMappings.GetSalesItemIDByExternalID(si.ExternalLinkID.ToString)
		If salesItemID.HasValue Then
			' CType unwraps the Nullable, which is safe here because HasValue was checked.
			si.SalesItemID = CType(salesItemID, Int64)
		End If

		' The group ID is resolved the same way. An unmatched GroupExternalLinkID leaves GroupID
		' unchanged.
		Dim groupID As Nullable(Of Int64) = SalesItemGroupMappings.GetGroupIDByExternalID(si.GroupExternalLinkID.ToString)
		If groupID.HasValue Then
			si.GroupID = CType(groupID, Int64)
		End If

		' The department ID is resolved the same way, and an unmatched ID leaves SalesItemDeptID
		' as it was.
		Dim salesItemDeptID As Nullable(Of Int64) = SalesItemDepartmentMappings.GetDepartmentIDByExternalID(si.DepartmentExternalLinkID.ToString)
		If salesItemDeptID.HasValue Then
			si.SalesItemDeptID = CType(salesItemDeptID, Int64)
		End If

		' The category ID is resolved the same way, and an unmatched ID leaves SalesCategoryID as
		' it was.
		Dim salesCategoryID As Nullable(Of Int64) = SalesItemCategoryMappings.GetCategoryIDByExternalID(si.CategoryExternalLinkID.ToString)
		If salesCategoryID.HasValue Then
			si.SalesCategoryID = CType(salesCategoryID, Int64)
		End If

		si = Nothing
	End Sub

End Class
