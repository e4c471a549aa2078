' Serves as a Shared service layer between callers and the accounting data calls. It turns readers
' and datasets into business-object lists for account systems, account classes, entities and
' per-export mappings: inventory, vendor, sales item, job, job type, payment type, tax, petty
' cash, discount, modifier, ownership and role. Most methods open a reader inside a Using block,
' hand it to a list constructor, and wrap the call in the "Service Policy" exception policy. When
' that policy does not ask for a rethrow, they return their starting value instead: Nothing for
' reads, -1 for writes. A few methods build on others: GetVendorAccountName chains configuration,
' the export list and the vendor mapping; ListAllAccountCodes adds entity columns;
' SaveSalesItemModifierMapping picks between insert and update.
Imports Brinofen.BusinessObjects.Administration
Imports Brinofen.Data.Core.Administration
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration
Imports Brinofen.BusinessObjects.ExportAndImports
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Every method is Shared and the class declares no fields, so calls need no instance and carry no
''' state from one call to the next.
''' </summary>
Public Class AccountingService

#Region " Accounting Maintenance Field Lists "

	' --- By Convention, these values must exactly match the corresponding RefFixPick.PickDescription values.
	' --- Do not change as Account Structure maintenance forms depend upon specific values.
	Public Const MYOB As String = "MYOB"
	''' <summary>
	''' VB constants are compiled into calling code as literal values, so a change to any of these
	''' names only reaches other assemblies once they are rebuilt.
	''' </summary>
	Public Const QuickenEnterprise As String = "Quicken Enterprise"
	Public Const Quicken As String = "Quicken"
	Public Const FinanceOne As String = "Finance One"
	Public Const SAP As String = "SAP"
	Public Const Accrivia As String = "Accrivia"
	Public Const Paylocity As String = "Paylocity"
	Public Const Neller As String = "Neller"
	Public Const HDS As String = "HDS"
	Public Const Oracle As String = "Oracle"
#End Region

	''' <summary>List the existing Account Systems.</summary>
	Public Shared Function ListAllAccountSystems() As AccountSystemList
		' Stays Nothing when the exception policy swallows an error, so callers must handle
		' Nothing here, not just an empty list.
		Dim objects As AccountSystemList = Nothing
		Try
			' The Using block disposes the reader even when the list constructor throws partway
			' through reading it.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccSystem_ListAll_Reader(Nothing)
				objects = New AccountSystemList(reader)
			End Using
		Catch ex As Exception
			' HandleException returns True when the policy recommends rethrowing. The bare Throw
			' then rethrows the original exception with its stack trace intact; otherwise
			' execution falls through and returns the default value.
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>
	''' Looks up a single account system by its name string rather than its numeric ID.
	''' </summary>
	Public Shared Function GetAccSystemBySystem(accSystem As String) As Brinofen.BusinessObjects.AccountSystem
		Dim accSystemObject As Brinofen.BusinessObjects.AccountSystem = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccSystem_GetByAccSystem_Reader(accSystem, Nothing)
				' Only the first row is read. No row gives Nothing, and any further rows are
				' ignored.
				If reader.Read Then
					accSystemObject = New Brinofen.BusinessObjects.AccountSystem(reader, True)
				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return accSystemObject
	End Function


	''' <summary>
	''' Uses the same list-all query as ListAllAccountSystems and GetAccountSystemCollection, but
	''' returns the raw DataSet with its table named "table0".
	''' </summary>
	Public Shared Function ListAllAccSystems() As DataSet
		Dim objects As DataSet = Nothing
		Try
			objects = Brinofen.Data.AccountingData.qryMMSAccSystem_ListAll("table0", Nothing, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		' Callers get Nothing both when the query failed and was swallowed and when
		' ServicesUtility.DataSetValid rejects the result, so the two cases look the same from
		' outside.
		Return If(ServicesUtility.DataSetValid(objects), objects, Nothing)
	End Function

	''' <summary>Return the allowable Entities for a given Account System.</summary>
	''' <param name="accSystemId">Account System Id</param>
	Public Shared Function ListEntityByAccountSystem(accSystemId As Integer) As SimpleEntityList
		' Reads the entity-to-account-mapping rows for one account system and builds a
		' SimpleEntityList from them.
		Dim objects As SimpleEntityList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemAccountMapping_ListByAccSystem_Reader(accSystemId, Nothing)
				objects = New SimpleEntityList(reader, True)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Return the allowable Entities for a given Account Export and Account System.</summary>
	''' <param name="exportEntityID">Export ID</param>
	''' <param name="accSystemID">Account System Id</param>
	Public Shared Function ListEntitysInAccountExport(exportEntityID As Long, accSystemId As Long) As SimpleEntityList
		Dim objects As SimpleEntityList = Nothing
		Try
			' Narrows the entity list to those rows that match both the export entity and the
			' account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_ListEntity_Reader(exportEntityID, accSystemId, Nothing)
				objects = New SimpleEntityList(reader, True)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function
	''' <summary>
	''' Has no Try block, unlike its neighbours, so any exception from the repository reaches the
	''' caller directly without passing through the service policy.
	''' </summary>
	Public Shared Function GetExportEntityIdByEntityIdAccSystemId(entityId As Long, accSystemId As Long) As Long
		Return ExportEntityAccSystemAccountClassRepository.GetExportEntityIdByEntityIdAccSystemId_Scalar(entityId, accSystemId)
	End Function

	''' <summary>Return the allowable Account Export Columns for a given Account Export , Account System and Entity.</summary>
	''' <param name="exportEntityId">Export ID</param>
	''' <param name="accSystemId">Account System Id</param>
	''' <param name="entityId">Entity ID</param>
	Public Shared Function GetAccountExportColumns(exportEntityId As Long, accSystemId As Long, entityId As Long) As AccountExportColumnsList
		Dim objects As AccountExportColumnsList = Nothing
		Try
			' The columns are filtered by all three keys at once: export entity, account system
			' and entity.
			Using reader As IDataReader = ExportEntityAccSystemAccountClassRepository.GetAccountExportColumns_Reader(exportEntityId, accSystemId, entityId)
				objects = New AccountExportColumnsList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return objects
	End Function

	''' <summary>List All Account Classes.</summary>
	Public Shared Function ListAllAccountClasses() As AccountClassList

		Dim objects As AccountClassList = Nothing
		Try
			' Shares its query with GetAccountClassCollection; only the container type built from
			' the reader differs.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccountClasses_List_Reader(Nothing)
				objects = New AccountClassList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List All Account Mappings.</summary>
	Public Shared Function ListAllAccountMappings() As AccountMappingList
		Dim objects As AccountMappingList = Nothing
		Try
			' Returns every account mapping without any filter.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccountMappings_List_Reader(Nothing)
				objects = New AccountMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List All AccountInventoryMappings and AccountInventoryCategroyMapping.</summary>
	Public Shared Function ListAllAccountInventoryMappings() As AccountInventoryMappingList
		Dim objects As AccountInventoryMappingList = Nothing
		Try
			' Returns every inventory mapping without any filter.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccountInventoryMappings_List_Reader(Nothing)
				objects = New AccountInventoryMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List All AccountSalesItemMappings and AccountSalesItemCategoryMapping.</summary>
	Public Shared Function ListAllAccountSalesItemMappings() As AccountSalesItemMappingList
		Dim objects As AccountSalesItemMappingList = Nothing
		Try
			' Returns every sales item mapping without any filter.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccountSalesItemMappings_List_Reader(Nothing)
				objects = New AccountSalesItemMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function
	''' <summary>Get AccountSystemCollection of all AccountSystems</summary>
	''' <returns>Collection of AccountSystem objects</returns>
	Public Shared Function GetAccountSystemCollection() As AccountSystemCollection
		Dim objects As AccountSystemCollection = Nothing
		Try
			' Runs the same query as ListAllAccountSystems but wraps the rows in an
			' AccountSystemCollection instead of a list.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccSystem_ListAll_Reader(Nothing)
				objects = New AccountSystemCollection(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Get AccountClassCollection of all AccountClasses</summary>
	''' <returns>Collection of AccountClass objects</returns>
	Public Shared Function GetAccountClassCollection() As AccountClassCollection
		Dim objects As AccountClassCollection = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSAccountClasses_List_Reader(Nothing)
				objects = New AccountClassCollection(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List all ExportEntityAccSystems.</summary>
	Public Shared Function ListAllExportEntityAccSystems(userID As Long) As ExportEntityAccSystemList

		Dim objects As ExportEntityAccSystemList = Nothing
		Try

			' The export list is scoped by the user ID passed in; GetVendorAccountName relies on
			' this to find the export for a configured system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_ListExportEntityAccSystems_Reader(userID, Nothing)
				objects = New ExportEntityAccSystemList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return objects
	End Function

	''' <summary>List All account codes for an export/accsystem</summary>
	Public Shared Function ListAllAccountCodes(exportEntityID As Long, accSystemID As Long) As DataView

		' Stays Nothing if the data call or the entity lookups throw and the policy swallows the
		' error.
		Dim objects As DataView = Nothing
		Try
			' The dataset goes straight into the helper without a null check, so a Nothing result
			' fails inside the helper and is handled by the policy here.
			objects = ListAllAccountCodes_AddEntityDesc(
			 Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndAccSystemID(exportEntityID, accSystemID, "table0", Nothing, Nothing, 0, False))

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return objects
	End Function

	''' <summary>
	''' Mutates the passed dataset: it adds string columns Entity and Status to table 0 and fills
	''' them per row from an entity lookup on EntityID. It then returns a view of current rows
	''' sorted by Entity ascending; for example, rows for entities "Beta" and "Alpha" come back as
	''' Alpha, then Beta. The table must have an EntityID column holding values that convert to
	''' Long, and it must not already contain Entity or Status columns.
	''' </summary>
	Public Shared Function ListAllAccountCodes_AddEntityDesc(dsAccCodes As DataSet) As DataView
		Dim accountSystemCollection As AccountSystemCollection = AccountingService.GetAccountSystemCollection()
		Dim entityName As SimpleEntity
		' Columns.Add by name creates a String column. Calling this method twice on the same
		' dataset throws, because a column with that name already exists.
		dsAccCodes.Tables(0).Columns.Add("Entity")
		dsAccCodes.Tables(0).Columns.Add("Status")


		' Makes one entity lookup per row, so cost grows with row count, and takes the first
		' element of each result. Each EntityID therefore needs at least one matching entity.
		For Each dr As System.Data.DataRow In dsAccCodes.Tables(0).Rows
			entityName = EntityService.GetListByEntityId(CLng(dr.Item("EntityID")))(0)
			dr.Item("Entity") = entityName.Entity
			' Entity and Status come from the same looked-up entity, so both columns stay
			' consistent for a row.
			dr.Item("Status") = entityName.Status
		Next

		'sort
		Return New DataView(dsAccCodes.Tables(0), "", "Entity ASC", DataViewRowState.CurrentRows)
	End Function
	''' <summary>List All account codes for an export/entity/accsystem/accclass</summary>
	Public Shared Function ListAllExportEntityAccSystemAccountClasses(exportEntityID As Long, entityID As Long, accSystemID As Long, accountClassID As Integer) As ExportEntityAccSystemAccountClassList

		Dim objects As ExportEntityAccSystemAccountClassList = Nothing
		Try

			' All four keys filter the rows: export entity, entity, account system and account
			' class.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndEntityIDAndAccSystemIDAndAccountClassID_Reader(exportEntityID, entityID, accSystemID, accountClassID, Nothing)
				objects = New ExportEntityAccSystemAccountClassList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return objects
	End Function

	''' <summary>Insert or Update ExportEntityAccSystemAccountClass.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemAccountClass(exportEntityAccSystemAccountClass As ExportEntityAccSystemAccountClass) As Integer
		' -1 is returned only when the data call failed and the policy swallowed it; otherwise the
		' caller gets whatever integer the data call reports.
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemAccountClass
				' The account code is written under the four-part key of export entity, entity,
				' account system and account class.
				updateId = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_InsertUpdate(.ExportEntityID, .EntityID, .AccSystemID, .AccountClassID, .AccountCode, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>Delete ExportEntityAccSystemAccountClass.</summary>
	Public Shared Function DeleteExportEntityAccSystemAccountClass(exportEntityAccSystemAccountClass As ExportEntityAccSystemAccountClass) As Integer
		' Same -1 convention as the insert and update methods.
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemAccountClass
				' Deletes by the same four-part key used for insert and update, without the
				' account code.
				updateId = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_Delete(.ExportEntityID, .EntityID, .AccSystemID, .AccountClassID, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>Delete ExportEntityAccSystemAccountClass by store.</summary>
	Public Shared Function DeleteExportEntityAccSystemAccountClassByStore(exportEntityID As Long, entityID As Long, accSystemID As Long) As Integer
		Dim updateId As Integer = -1
		Try
			' Takes only export entity, entity and account system, with no account class, unlike
			' the single-row delete above.
			updateId = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_DeleteByStore(exportEntityID, entityID, accSystemID, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>Insert ExportEntityAccSystemAccountClass.</summary>
	Public Shared Function InsertExportEntityAccSystemAccountClass(exportEntityAccSystemAccountClass As ExportEntityAccSystemAccountClass) As Integer
		' Starts at -1 so a swallowed failure is distinguishable from any ID the data call
		' returns.
		Dim insertId As Integer = -1
		Try
			With exportEntityAccSystemAccountClass
				' Passes the same five fields as InsertUpdateExportEntityAccSystemAccountClass,
				' but goes through the insert-only data call.
				insertId = Brinofen.Data.AccountingData.qryMMSExportEntityAccSystemAccountClass_Insert(.ExportEntityID, .EntityID, .AccSystemID, .AccountClassID, .AccountCode, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return insertId
	End Function

	''' <summary>List all Export Entity Account System Account Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemAccountMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemAccountMappingList
		Dim objects As ExportEntityAccSystemAccountMappingList = Nothing
		Try

			' Filters mappings by export entity and account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemAccountMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemAccountMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Account Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemAccountMapping(exportEntityAccSystemAccountMapping As ExportEntityAccSystemAccountMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemAccountMapping
				' Besides name and number, this mapping carries three extra account key fields,
				' passed in positional order after the number.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemAccountMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .AccountMappingID, .AccountName, .AccountNumber, .AccountKey3, .AccountKey4, .AccountKey5, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

#Region "Inventory Mapping"
	''' <summary>
	''' Takes the account system as a name string rather than an ID, so callers can pass one of the
	''' name constants above.
	''' </summary>
	Public Shared Function GetExportEntityAccSystemInventoryGroupMapping(exportEntityID As Long, accSystem As String) As ExportEntityAccSystemInventoryMappingList
		Dim objects As ExportEntityAccSystemInventoryMappingList = Nothing
		Try
			' The data call takes the system name first and the export ID second, the reverse of
			' this method's parameter order.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemInventory_GetGroupMapping_Reader(accSystem, exportEntityID, Nothing)
				objects = New ExportEntityAccSystemInventoryMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>
	''' Same lookup shape as the group mapping above, with the same parameter order reversed at the
	''' data call.
	''' </summary>
	Public Shared Function GetExportEntityAccSystemInventorySubGroupMapping(exportEntityID As Long, accSystem As String) As ExportEntityAccSystemInventoryMappingList
		Dim objects As ExportEntityAccSystemInventoryMappingList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemInventory_GetSubGroupMapping_Reader(accSystem, exportEntityID, Nothing)
				objects = New ExportEntityAccSystemInventoryMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function


	''' <summary>List all Export Entity Account System Inventory Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemInventoryMappings(exportEntityID As Long, accSystemID As Long, inventoryMappingID As Short, itemGroupID As Long) As ExportEntityAccSystemInventoryMappingList
		Dim objects As ExportEntityAccSystemInventoryMappingList = Nothing
		Try
			' All four filters go to the query; inventoryMappingID is a Short and itemGroupID a
			' Long, matching the data call's signature.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemInventoryMappings_ListByExportEntityIDAndAccSystemIDAndInventoryMappingID_Reader(exportEntityID, accSystemID, inventoryMappingID, itemGroupID, Nothing)
				objects = New ExportEntityAccSystemInventoryMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function
	''' <summary>List all Export Entity Account System Inventory Mappings by subgroup</summary>
	Public Shared Function ListAllExportEntityAccSystemInventoryMappingsBySubGroup() As ExportEntityAccSystemInventoryMappingList
		Dim objects As ExportEntityAccSystemInventoryMappingList = Nothing
		Try
			' The repository call takes no filter, so this returns inventory mappings for all
			' exports and systems.
			Using reader As IDataReader = AccSystemRepository.GetEntityAccSystemInventoryMappingBySubgroup_Reader()
				objects = New ExportEntityAccSystemInventoryMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Inventory Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemInventoryMapping(exportEntityAccSystemInventoryMapping As ExportEntityAccSystemInventoryMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemInventoryMapping
				' The inventory mapping key is export entity, account system, inventory mapping ID
				' and inventory category ID; the remaining four values are the primary and
				' additional account names and numbers.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemInventoryMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .InventoryMappingID, .InventoryCategoryID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>Delete Export Entity Account System Inventory Mapping.</summary>
	Public Shared Function DeleteExportEntityAccSystemInventoryMapping(exportEntityAccSystemInventoryMapping As ExportEntityAccSystemInventoryMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemInventoryMapping
				' Deletes by the same four-part key used for insert and update.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemInventoryMapping_Delete(.ExportEntityID, .AccSystemID, .InventoryMappingID, .InventoryCategoryID, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function
#End Region

#Region "Vendor Mapping"
	''' <summary>List all Export Entity Account System Vendor Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemVendorMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemVendorMappingList
		Dim objects As ExportEntityAccSystemVendorMappingList = Nothing
		Try
			' Filters vendor mappings by export entity and account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemVendorMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemVendorMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Vendor Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemVendorMapping(exportEntityAccSystemVendorMapping As ExportEntityAccSystemVendorMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemVendorMapping
				' Vendor mappings are keyed by export entity, account system and vendor ID.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemVendorMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .VendorID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>
	''' Returns the mapping from the first row only, or Nothing when no row matches or the lookup
	''' failed and was swallowed.
	''' </summary>
	Public Shared Function GetVendorMapping(exportEntityID As Long, accSystemID As Long, vendorID As Long) As ExportEntityAccSystemVendorMapping
		Dim mapping As ExportEntityAccSystemVendorMapping = Nothing
		Try
			Using reader As IDataReader = ExportEntityAccSystemVendorMappingsRepository.GetByExportEntityIDAndAccSystemIDVendorId_Reader(exportEntityID, accSystemID, vendorID)
				If reader.Read() Then
					mapping = New ExportEntityAccSystemVendorMapping(reader, True)
				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return mapping
	End Function

	''' <summary>
	''' Returns String.Empty unless four conditions all hold: the override flag is on for the
	''' entity, a system name is configured, that system appears in the user's export list, and a
	''' vendor mapping exists. Only then is a name returned. There is no Try here, so configuration
	''' errors reach the caller, while the two list lookups apply the service policy themselves.
	''' </summary>
	Public Shared Function GetVendorAccountName(vendorId As Long, entityId As Long, userid As Long) As String
		Dim name As String = String.Empty
		'use the vendor mapping instead of the vendor name if it exists.
		If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.OverrideVendorNameWithMapping, entityId) Then
			' The configured system name is matched by string against each export's AccSystem
			' property, not by ID.
			Dim accSystemName = ConfigurationService.GetConfigurationString(ConfigurationEnum.MxExportAccountSystemName, entityId)
			If Not String.IsNullOrEmpty(accSystemName) Then
				' A Nothing list, for example after a swallowed failure, is guarded on the next
				' line rather than throwing.
				Dim exports = ListAllExportEntityAccSystems(userid)
				' If several exports share the system name, the first one in list order is used.
				Dim export = If(exports Is Nothing, Nothing, exports.Where(Function(n) n.AccSystem = accSystemName).FirstOrDefault())
				If export IsNot Nothing Then
					Dim vendorMap = GetVendorMapping(export.ExportEntityID, export.AccSystemID, vendorId)
					If vendorMap IsNot Nothing Then
						' A column setting of exactly 1 selects AccountName; any other value, such
						' as 2 or 0, selects AccountNameAdditional.
						If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.OverrideVendorNameWithMappingColumnId, entityId) = 1 Then
							name = vendorMap.AccountName
						Else
							name = vendorMap.AccountNameAdditional
						End If
					End If
				End If
			End If

		End If
		Return name
	End Function

#End Region

#Region "SalesItem Mapping"
	''' <summary>
	''' Takes the account system by name, like the inventory group lookups, and passes it to the
	''' data call ahead of the export ID.
	''' </summary>
	Public Shared Function GetExportEntityAccSystemSalesItemDepartmentMapping(exportEntityID As Long, accSystem As String) As ExportEntityAccSystemSalesItemMappingList
		Dim objects As ExportEntityAccSystemSalesItemMappingList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemSalesitem_GetDepartmentMapping_Reader(accSystem, exportEntityID, Nothing)
				objects = New ExportEntityAccSystemSalesItemMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List all Export Entity Account System SalesItem Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemSalesItemMappings(exportEntityID As Long, accSystemID As Long, salesItemMappingID As Short, salesItemGroupID As Long) As ExportEntityAccSystemSalesItemMappingList
		Dim objects As ExportEntityAccSystemSalesItemMappingList = Nothing
		Try
			' Filters by export entity, account system, sales item mapping ID (a Short) and sales
			' item group ID.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemSalesItemMappings_ListByExportEntityIDAndAccSystemIDAndSalesItemMappingIDAndSalesItemGroupID_Reader(exportEntityID, accSystemID, salesItemMappingID, salesItemGroupID, Nothing)
				objects = New ExportEntityAccSystemSalesItemMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Sales Item Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemSalesItemMapping(exportEntityAccSystemSalesItemMapping As ExportEntityAccSystemSalesItemMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemSalesItemMapping
				' Keyed by export entity, account system, sales item mapping ID and sales item
				' category ID, followed by primary and additional names and numbers.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemSalesItemMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .SalesItemMappingID, .SalesItemCategoryID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

#End Region

#Region "Labour Job Types"
	''' <summary>
	''' Unlike the other readers, this starts with an empty list rather than Nothing, so a swallowed
	''' failure yields an empty list or the IDs read before the error.
	''' </summary>
	Public Shared Function ListJobIDsByAccountName(entityID As Long, accountName As String) As List(Of Integer)
		Dim ids As New List(Of Integer)
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemLabourJobTypeMapping_ListJobIDsByAccountName_Reader(entityID, accountName, Nothing)
				While reader.Read()
					' Reads column 0 of each row as a 32-bit integer. A null or non-integer value
					' there throws, which the policy then handles.
					ids.Add(reader.GetInt32(0))
				End While
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return ids
	End Function
#End Region

#Region "Job Mapping"
	''' <summary>List all Export Entity Account System Job Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemJobMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemJobMappingList
		Dim objects As ExportEntityAccSystemJobMappingList = Nothing
		Try
			' Filters job mappings by export entity and account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemJobMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemJobMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Job Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemJobMapping(exportEntityAccSystemJobMapping As ExportEntityAccSystemJobMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemJobMapping
				' Job mappings are keyed by export entity, account system and job ID.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemJobMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .JobID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function
#End Region


	''' <summary>List all Export Entity Account System Payment Type Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemPaymentTypeMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemPaymentTypeMappingList
		Dim objects As ExportEntityAccSystemPaymentTypeMappingList = Nothing
		Try
			' Filters payment type mappings by export entity and account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemPaymentTypeMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemPaymentTypeMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Payment Type Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemPaymentTypeMapping(exportEntityAccSystemPaymentTypeMapping As ExportEntityAccSystemPaymentTypeMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemPaymentTypeMapping
				' Payment type mappings are keyed by export entity, account system and payment
				' type ID.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemPaymentTypeMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .PaymentTypeID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function


	''' <summary>List all Export Entity Account System Tax Zone Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemTaxMappings(exportEntityID As Long, accSystemID As Long, itemMappingLevel As String, taxMappingType As TaxMappingType, taxZoneDesc As String) As AccountExportTaxMappingList
		Dim objects As AccountExportTaxMappingList = Nothing
		Try
			' The enum is passed as its integer value, so a combined flag value such as Sales Or
			' Purchases reaches the query as 3.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemTaxMapping_SelectAll_Reader(exportEntityID, accSystemID, itemMappingLevel, CInt(taxMappingType), taxZoneDesc, Nothing)
				objects = New AccountExportTaxMappingList(reader, True)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function


	''' <summary>List all Export Entity Account System Tax Zone Mappings.</summary>
	Public Shared Function ListTaxMappingsByMappingType(itemMappingLevel As String, itemMappingType As TaxMappingType) As TaxZoneMappingTypeList
		Dim objects As TaxZoneMappingTypeList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemTaxMapping_GetByMappingType_Reader(itemMappingLevel, CInt(itemMappingType), Nothing)
				' Filters only by mapping level and mapping type, not by export or account system,
				' and converts the flag to its integer value the same way.
				objects = New TaxZoneMappingTypeList(reader, True)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Tax Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemTaxMapping(accountExportTaxMapping As AccountExportTaxMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With accountExportTaxMapping
				' The tax key fields are written together with tax type, rate and mapping type ID
				' in one positional call, so the argument order must match the data call exactly.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemTaxMapping_InsertUpdate(
				 .ExportEntityID, .AccSystemID, .ItemMappingLevel, .ItemMappingID, .TaxZoneDesc, .AccountName, .AccountNumber, .TaxTypeID, .TaxRate, .TaxMappingTypeID, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

#Region "PettyCash Mapping"
	''' <summary>List all Export Entity Account System PettyCash Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemPettyCashTypeMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemPettyCashTypeMappingList
		Dim objects As ExportEntityAccSystemPettyCashTypeMappingList = Nothing
		Try
			' Lists petty cash mappings at the type level.
			Using reader As IDataReader = ExportEntityAccSystemPettyCashMappingsRepository.ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemPettyCashTypeMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>List all Export Entity Account System PettyCash SubType Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemPettyCashSubTypeMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemPettyCashTypeMappingList
		Dim objects As ExportEntityAccSystemPettyCashTypeMappingList = Nothing
		Try
			' Lists petty cash mappings at the subtype level; both levels share the same list
			' class.
			Using reader As IDataReader = ExportEntityAccSystemPettyCashMappingsRepository.ListSubTypeByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemPettyCashTypeMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System PettyCash Type Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemPettyCashTypeMapping(exportEntityAccSystemPettyCashTypeMapping As ExportEntityAccSystemPettyCashTypeMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemPettyCashTypeMapping
				' A missing subtype is sent as 0. The repository here takes account number before
				' account name, the reverse of most other calls in this class, so argument order
				' matters.
				updateId = ExportEntityAccSystemPettyCashMappingsRepository.InsertUpdate(.ExportEntityID, .AccSystemID, .PettyCashTypeID, If(.PettyCashSubTypeID.HasValue, .PettyCashSubTypeID.Value, 0), .AccountNumber, .AccountName, .AccountNumberAdditional, .AccountNameAdditional)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

#End Region

	Public Shared Function ListAllExportEntityAccSystemOtherMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemAccountMappingList
		Dim objects As ExportEntityAccSystemAccountMappingList = Nothing
		Try
			' Other mappings are read into the same list type used for account mappings.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemOtherMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemAccountMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Other Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemOtherMappingsOther(accountMappingID As Long, accountMapping As String, accountMappingDesc As String) As Integer
		Dim updateId As Integer = -1
		Try
			' Takes raw values rather than a mapping object, and the data call receives no export
			' or account system key.
			updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemOtherMappings_InsertUpdate(accountMappingID, accountMapping, accountMappingDesc, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function
	''' <summary>List all Export Entity Account System Discount Type Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemDiscountTypeMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemDiscountTypeMappingList
		Dim objects As ExportEntityAccSystemDiscountTypeMappingList = Nothing
		Try
			' Filters discount type mappings by export entity and account system.
			Using reader As IDataReader = Brinofen.Data.AccountingData.qryMMSEntityAccSystemDiscountTypeMappings_ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID, Nothing)
				objects = New ExportEntityAccSystemDiscountTypeMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Discount Type Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemDiscountTypeMapping(exportEntityAccSystemDiscountTypeMapping As ExportEntityAccSystemDiscountTypeMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemDiscountTypeMapping
				' Discount type mappings are keyed by export entity, account system and discount
				' type ID.
				updateId = Brinofen.Data.AccountingData.qryMMSEntityAccSystemDiscountTypeMapping_InsertUpdate(.ExportEntityID, .AccSystemID, .DiscountTypeID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, Nothing, 0, False)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>List all Export Entity Account System Job Type Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemJobTypeMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemJobMappingList
		Dim objects As ExportEntityAccSystemJobMappingList = Nothing
		Try
			' Job type mappings reuse the job mapping list class, so the same object type serves
			' both job and job type screens.
			Using reader As IDataReader = ExportEntityAccSystemLabourJobTypeMappingRepository.ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemJobMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Job Type Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemJobTypeMapping(exportEntityAccSystemJobMapping As ExportEntityAccSystemJobMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemJobMapping
				' Goes through the labour job type repository instead of the job mapping data
				' call, with no trailing extra arguments.
				updateId = ExportEntityAccSystemLabourJobTypeMappingRepository.InsertUpdate(.ExportEntityID, .AccSystemID, .JobID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>List all SalesItem modifiers in AccSystemMapping setup page.</summary>
	Public Shared Function ListAllEntityAccSystemSalesItemModifierMappingByEntityAccSystem(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemSalesItemModifierMappingList
		Dim objects As ExportEntityAccSystemSalesItemModifierMappingList = Nothing
		Try
			' Returns the raw modifier rows without combining them;
			' ListEntityAccSystemSalesItemModifierMappingByEntityAccSystemSalesItemId is the
			' variant that combines.
			Using reader As IDataReader = ExportEntityAccSystemSalesItemModifierMappingRepository.ListAllByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemSalesItemModifierMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	'combine same modifiers if they were in same transaction (checks ID)
	Public Shared Function CombineSalesItemModifierMappingList(modifierList As ExportEntityAccSystemSalesItemModifierMappingList) As ExportEntityAccSystemSalesItemModifierMappingList
		' Groups rows by mapping ID, keeping the order in which each ID first appears. The first
		' row for an ID becomes a new entry; later rows with the same ID append to that entry.
		' Each row triggers a linear search of the result, so cost grows with the square of the
		' row count.
		Dim combinedList As New ExportEntityAccSystemSalesItemModifierMappingList
		For Each item As ExportEntityAccSystemSalesItemModifierMapping In modifierList
			Dim modifier = item
			If combinedList.FirstOrDefault(Function(n) n.EntityAccSystemSalesItemModifierMappingID = modifier.EntityAccSystemSalesItemModifierMappingID) Is Nothing Then
				' The kept entry is built from the row's Items rather than added as the same
				' object, so the appends below change the new entry, not the row from the input
				' list.
				combinedList.Add(New ExportEntityAccSystemSalesItemModifierMapping(modifier.Items))
			Else
				Dim combinedModifier = combinedList.FirstOrDefault(Function(n) n.EntityAccSystemSalesItemModifierMappingID = modifier.EntityAccSystemSalesItemModifierMappingID)
				'combined
				combinedModifier.CombinedModifierSalesItemId = combinedModifier.CombinedModifierSalesItemId & "," & modifier.ModifierSalesItemId.ToString
				' Codes and descriptions are joined with an HTML line-break tag, while IDs use
				' commas.
				combinedModifier.CombinedModifierSalesItemCode = combinedModifier.CombinedModifierSalesItemCode & "<br/>" & modifier.ModifierSalesItemCode
				combinedModifier.CombinedModifierSalesItemDesc = combinedModifier.CombinedModifierSalesItemDesc & "<br/>" & modifier.ModifierSalesItemDesc
			End If
		Next
		Return combinedList
	End Function

	''' <summary>Insert or Update modifier mapping.</summary>
	Public Shared Function UpdateSalesItemModifierMapping(modifier As ExportEntityAccSystemSalesItemModifierMapping, Optional onlyAccountInfo As Boolean = False) As Integer
		Dim updateId As Integer = -1
		' With onlyAccountInfo set, an empty string is sent in place of the combined modifier IDs.
		Dim combinedId = If(Not onlyAccountInfo, modifier.CombinedModifierSalesItemId, String.Empty)

		Try
			With modifier
				' Reading .Value requires the mapping to already have an ID; without one it
				' throws, and the policy handles it. SaveSalesItemModifierMapping checks HasValue
				' before calling this.
				updateId = ExportEntityAccSystemSalesItemModifierMappingRepository.UpdateSalesItemModifer(.EntityAccSystemSalesItemModifierMappingID.Value, .ExportEntityID, .AccSystemID, .SalesItemID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, combinedId)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function

	''' <summary>Insert new modifier mappings.</summary>
	Public Shared Function InsertSalesItemModifierMapping(modifier As ExportEntityAccSystemSalesItemModifierMapping) As Integer
		Dim insertId As Integer = -1
		Try
			With modifier
				' Inserts send the combined IDs unconditionally, unlike the update path, which can
				' blank them.
				insertId = ExportEntityAccSystemSalesItemModifierMappingRepository.InsertSalesItemModifer(.ExportEntityID, .AccSystemID, .SalesItemID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional, .CombinedModifierSalesItemId)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return insertId
	End Function

	''' <summary>
	''' Chooses the path by whether the mapping ID has a value. For example, ID 12 updates with the
	''' combined IDs, while Nothing inserts a new mapping.
	''' </summary>
	Public Shared Function SaveSalesItemModifierMapping(modifier As ExportEntityAccSystemSalesItemModifierMapping) As Integer
		Dim updateId As Integer = -1
		Try
			' The update is called with its default, so the combined modifier IDs are always sent
			' from here.
			If modifier.EntityAccSystemSalesItemModifierMappingID.HasValue Then
				updateId = UpdateSalesItemModifierMapping(modifier)
			Else
				updateId = InsertSalesItemModifierMapping(modifier)
			End If

		Catch ex As Exception
			' Both inner methods already apply the policy themselves, so this catch only sees an
			' exception those methods rethrew, which then passes through the policy a second time.
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return updateId
	End Function

	Public Shared Function DeleteSalesItemModifierMapping(modifierMappingId As Integer) As Integer
		Dim deleteId As Integer = -1
		Try
			' Deletes a single modifier mapping by its ID alone.
			deleteId = ExportEntityAccSystemSalesItemModifierMappingRepository.DeleteSalesItemModifer(modifierMappingId)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return deleteId
	End Function

	Public Shared Function ListEntityAccSystemSalesItemModifierMappingByEntityAccSystemSalesItemId(exportEntityID As Long, accSystemID As Long, salesItemId As Long) As ExportEntityAccSystemSalesItemModifierMappingList
		Dim objects As ExportEntityAccSystemSalesItemModifierMappingList = Nothing
		Try
			' Reads rows for a single sales item within one export and account system.
			Using reader As IDataReader = ExportEntityAccSystemSalesItemModifierMappingRepository.ListByExportEntityIDAndAccSystemIDAndSalesItemId_Reader(exportEntityID, accSystemID, salesItemId)
				objects = New ExportEntityAccSystemSalesItemModifierMappingList(reader)
			End Using

			' Combining runs after the reader is disposed. It is skipped if reading threw and the
			' policy swallowed the error, because execution jumps straight to the catch.
			objects = CombineSalesItemModifierMappingList(objects)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	'Ownership
	''' <summary>List all Export Entity Account System Ownership Mappings.</summary>
	Public Shared Function ListAllExportEntityAccSystemOwnershipMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemOwnershipMappingList
		Dim objects As ExportEntityAccSystemOwnershipMappingList = Nothing
		Try
			' Filters ownership mappings by export entity and account system.
			Using reader As IDataReader = ExportEntityAccSystemOwnershipMappingRepository.ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemOwnershipMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Ownership Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemOwnershipMapping(exportEntityAccSystemJobMapping As ExportEntityAccSystemOwnershipMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemJobMapping
				' Ownership mappings are keyed by entity ownership ID. As with petty cash, this
				' repository takes account number before account name.
				updateId = ExportEntityAccSystemOwnershipMappingRepository.InsertUpdate(.ExportEntityID, .AccSystemID, .EntityOwnershipID, .AccountNumber, .AccountName, .AccountNumberAdditional, .AccountNameAdditional)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function
#Region "Role Mapping"

	Public Shared Function ListAllExportEntityAccSystemRoleMappings(exportEntityID As Long, accSystemID As Long) As ExportEntityAccSystemRoleMappingList
		Dim objects As ExportEntityAccSystemRoleMappingList = Nothing
		Try
			' Role mappings come from the labour role repository.
			Using reader As IDataReader = ExportEntityAccSystemLabourRoleMappingRepository.ListByExportEntityIDAndAccSystemID_Reader(exportEntityID, accSystemID)
				objects = New ExportEntityAccSystemRoleMappingList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return objects
	End Function

	''' <summary>Insert or Update Export Entity Account System Role Mapping.</summary>
	Public Shared Function InsertUpdateExportEntityAccSystemRoleMapping(exportEntityAccSystemRoleMapping As ExportEntityAccSystemRoleMapping) As Integer
		Dim updateId As Integer = -1
		Try
			With exportEntityAccSystemRoleMapping
				' Role mappings are keyed by export entity, account system and role ID, with name
				' before number here.
				updateId = ExportEntityAccSystemLabourRoleMappingRepository.InsertUpdate(.ExportEntityID, .AccSystemID, .RoleID, .AccountName, .AccountNumber, .AccountNameAdditional, .AccountNumberAdditional)
			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return updateId
	End Function
#End Region

	''' <summary>
	''' Flags with values 1 and 2 lets both be combined: Sales Or Purchases is 3, which the tax
	''' methods pass on unchanged as an integer.
	''' </summary>
	<Flags>
	Public Enum TaxMappingType As Integer
		Sales = 1
		Purchases = 2
	End Enum

End Class
