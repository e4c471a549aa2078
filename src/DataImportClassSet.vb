' Builds the set of components that one data import run needs, which are a map provider, an import
' provider and usually a validator, and wraps EDI files as XML import sources. DataImportClassSet
' picks the concrete classes with a Select Case on the import type and lets the IoC container fill
' their dependencies. It then writes a starting audit item and attaches it, with a new audit list,
' to the import provider. EdiImportSourceProvider finds a mapping class by reflection from an enum
' attribute and uses it to turn an EDI file into an XmlDocument. It hands that document to its XML
' base class and, on disposal, moves or archives the original EDI file.
Imports Brinofen.BusinessObjects
Imports Brinofen.Mapping
Imports Brinofen.MessageQueuing
Imports Brinofen.Services.DataImports
Imports RENVATEC.Utilities

''' <summary>
''' Holds the components for a single import run. They are chosen only in the constructors, and the
''' public setters let callers replace any of them afterwards.
''' </summary>
Public Class DataImportClassSet
	Private _importMapProvider As ImportMapBaseProvider
	Public Property ImportMapProvider As ImportMapBaseProvider
		Get
			Return Me._importMapProvider
		End Get
		Set(ByVal value As ImportMapBaseProvider)
			Me._importMapProvider = value
		End Set
	End Property

	Private _importProvider As IImportProvider
	Public Property ImportProvider As IImportProvider
		Get
			Return Me._importProvider
		End Get
		Set(ByVal value As IImportProvider)
			Me._importProvider = value
		End Set
	End Property

	''' <summary>
	''' Can be Nothing, so code reading Validator has to allow for a missing validator.
	''' </summary>
	Private _validator As IValidator
	Public Property Validator As IValidator
		Get
			Return Me._validator
		End Get
		Set(ByVal value As IValidator)
			Me._validator = value
		End Set
	End Property

	Private _importType As ImportService.ImportType
	''' <summary>
	''' Changing ImportType after construction does not rebuild the providers or the validator. They
	''' keep the classes chosen for the value passed to the constructor.
	''' </summary>
	Public Property ImportType As ImportService.ImportType
		Get
			Return Me._importType
		End Get
		Set(value As ImportService.ImportType)
			Me._importType = value
		End Set
	End Property

	''' <summary>
	''' Written only by the overflow constructor and exposed by no property. The first constructor
	''' leaves it at its default.
	''' </summary>
	Private _importTypeOverflow As ImportService.ImportTypeOverflow

	''' <summary>
	''' Maps importType to concrete classes. Most import providers receive both logLevel and
	''' taskController, but the invoice reconciliation provider gets only logLevel. A type with no
	''' case throws NotImplementedException before any injection or auditing takes place, so no
	''' audit item is written for it.
	''' </summary>
	Public Sub New(ByVal importType As ImportService.ImportType, taskController As ITaskController, Optional logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic, Optional mappingDetails As DataImportMappedDetails = Nothing)
		Me._importType = importType
		Dim importTypeAudit As New AuditDataImport
		importTypeAudit.DataImportType = CShort(importType)
		Select Case importType
			Case ImportService.ImportType.VendorPricing
				Me._importMapProvider = New VendorPricingImportMapProvider()
				Me._importProvider = New VendorPricingImportProvider(logLevel, taskController)
				Me._validator = New VendorPricingValidator
			' InvoiceRecon and ExternalInvoice use the same three classes and differ only in the
			' Boolean given to the map provider and the validator: False for InvoiceRecon and True
			' for ExternalInvoice.
			Case ImportService.ImportType.InvoiceRecon
				Me._importMapProvider = New InvoiceReconciliationMapProvider(False)
				Me._importProvider = New InvoiceReconciliationImportProvider(logLevel)
				Me._validator = New InvoiceReconciliationImportValidator(False)
			Case ImportService.ImportType.PurchaseOrder
				Me._importMapProvider = New PurchaseOrderImportMapProvider
				Me._importProvider = New PurchaseOrderImportProvider(logLevel, taskController)
				Me._validator = New PurchaseOrderImportValidator
			Case ImportService.ImportType.CreditNote
				Me._importMapProvider = New DataImports.CreditNoteImportMapProvider
				Me._importProvider = New CreditNoteImportProvider(logLevel, taskController)
				Me._validator = New CreditNoteImportValidator
			Case ImportService.ImportType.Employees
				Me._importMapProvider = New EmployeeImportMapProvider
				Me._importProvider = New EmployeeImportProvider(logLevel, taskController)
				Me._validator = New EmployeeImportValidator
			Case ImportService.ImportType.ScheduledOrder
				Me._importMapProvider = New ScheduledOrderImportMapProvider
				Me._importProvider = New ScheduledOrderImportProvider(logLevel, taskController)
				Me._validator = New ScheduledOrderImportValidator
			Case ImportService.ImportType.ExternalInvoice
				Me._importMapProvider = New InvoiceReconciliationMapProvider(True)
				Me._importProvider = New InvoiceReconciliationImportProvider(logLevel)
				Me._validator = New InvoiceReconciliationImportValidator(True)
			' This is the only case in this constructor that leaves _validator unset. For
			' LabourHours the Validator property therefore returns Nothing, and the null check
			' before injection skips it.
			Case ImportService.ImportType.LabourHours
				Me._importMapProvider = New LabourHoursImportMapProvider()
				Me._importProvider = New LabourHoursImportProvider(logLevel, taskController)
			' In this case and in each case down to Customer_ItemSubGroup, the map provider takes
			' mappingDetails through its constructor as well as through MappingDetails at the end
			' of the constructor. Inside each case the order of the three assignments does not
			' matter, because nothing is used until after the Select.
			Case ImportService.ImportType.Customer_SalesItem
				Me._importProvider = New SalesItemImportProvider(logLevel, taskController)
				Me._importMapProvider = New SalesItemImportMapProvider(mappingDetails)
				Me._validator = New SalesItemValidator
			Case ImportService.ImportType.Customer_SalesItemGroup
				Me._importProvider = New CustomerSalesItemGroupImportProvider(logLevel, taskController)
				Me._importMapProvider = New CustomerSalesItemGroupImportMapProvider(mappingDetails)
				Me._validator = New CustomerSalesItemGroupImportValidator
			Case ImportService.ImportType.Customer_SalesItemDepartment
				Me._importProvider = New CustomerSalesItemDepartmentImportProvider(logLevel, taskController)
				Me._importMapProvider = New CustomerSalesItemDepartmentImportMapProvider(mappingDetails)
				Me._validator = New CustomerSalesItemDepartmentImportValidator
			Case ImportService.ImportType.Customer_SalesItemCategory
				Me._importProvider = New CustomerSalesItemCategoryImportProvider(logLevel, taskController)
				Me._importMapProvider = New CustomerSalesItemCategoryImportMapProvider(mappingDetails)
				Me._validator = New CustomerSalesItemCategoryImportValidator
			Case ImportService.ImportType.ExternalItemSummary
				Me._importProvider = New ExternalItemSummaryImportProvider(logLevel, taskController)
				Me._importMapProvider = New ExternalItemSummaryImportMapProvider(mappingDetails)
				Me._validator = New ExternalItemSummaryImportValidator
			Case ImportService.ImportType.ItemTransfer
				Me._importProvider = New ItemTransferImportProvider(logLevel, taskController)
				Me._importMapProvider = New ItemTransferImportMapProvider(mappingDetails)
				Me._validator = New ItemTransferImportValidator
			Case ImportService.ImportType.Customer_Item
				Me._importMapProvider = New ItemImportMapProvider(mappingDetails)
				Me._importProvider = New ItemImportProvider(logLevel, taskController)
				Me._validator = New ItemImportValidator
			Case ImportService.ImportType.Customer_ItemGroup
				Me._importMapProvider = New ItemGroupImportMapProvider(mappingDetails)
				Me._importProvider = New ItemGroupImportProvider(logLevel, taskController)
				Me._validator = New ItemGroupImportValidator
			Case ImportService.ImportType.Customer_ItemSubGroup
				Me._importMapProvider = New ItemSubGroupImportMapProvider(mappingDetails)
				Me._importProvider = New ItemSubGroupImportProvider(logLevel, taskController)
				Me._validator = New ItemSubGroupImportValidator
			Case ImportService.ImportType.ForecastAdjustment
				Me._importMapProvider = New ForecastAdjustmentImportMapProvider()
				Me._importProvider = New ForecastAdjustmentImportProvider(logLevel, taskController)
				Me._validator = New ForecastAdjustmentImportValidator
			Case ImportService.ImportType.ForecastCannibalisation
				Me._importMapProvider = New ForecastCannibalisationImportMapProvider()
				Me._importProvider = New ForecastCannibalisationImportProvider(logLevel, taskController)
				Me._validator = New ForecastCannibalisationImportValidator
			Case ImportService.ImportType.Entity
				Me._importMapProvider = New EntityImportMapProvider()
				Me._importProvider = New EntityImportProvider(logLevel, taskController)
				Me._validator = New EntityImportValidator
			Case ImportService.ImportType.TransactionBudget
				Me._importMapProvider = New TransactionBudgetImportMapProvider()
				Me._importProvider = New TransactionBudgetImportProvider(logLevel, taskController)
				Me._validator = New TransactionBudgetImportValidator
			Case ImportService.ImportType.OrderConfirmation
				Me._importMapProvider = New OrderConfirmationImportMapProvider()
				Me._importProvider = New OrderConfirmationImportProvider(logLevel, taskController)
				Me._validator = New OrderConfirmationImportValidator
			Case ImportService.ImportType.ShippingConfirmation
				Me._importMapProvider = New ShippingConfirmationImportMapProvider()
				Me._importProvider = New ShippingConfirmationImportProvider(logLevel, taskController)
				Me._validator = New ShippingConfirmationImportValidator
			Case ImportService.ImportType.UnitsofMeasure
				Me._importMapProvider = New UnitsofMeasureImportMapProvider()
				Me._importProvider = New UnitsofMeasureImportProvider(logLevel, taskController)
				Me._validator = New UnitsofMeasureImportValidator
			Case ImportService.ImportType.SalesItemMaster
				Me._importMapProvider = New SalesItemMasterImportMapProvider()
				Me._importProvider = New SalesItemMasterImportProvider(logLevel, taskController)
				Me._validator = New SalesItemMasterImportValidator
			Case ImportService.ImportType.EntitySalesItem
				Me._importMapProvider = New EntitySalesItemImportMapProvider()
				Me._importProvider = New EntitySalesItemImportProvider(logLevel, taskController)
				Me._validator = New EntitySalesItemImportValidator
			Case ImportService.ImportType.EntitySalesItemCost
				Me._importMapProvider = New EntitySalesItemCostImportMapProvider()
				Me._importProvider = New EntitySalesItemCostImportProvider(logLevel, taskController)
				Me._validator = New EntitySalesItemCostImportValidator
			Case ImportService.ImportType.InventoryItemMaster
				Me._importMapProvider = New InventoryItemMasterImportMapProvider()
				Me._importProvider = New InventoryItemMasterImportProvider(logLevel, taskController)
				Me._validator = New InventoryItemMasterImportValidator
			Case ImportService.ImportType.VendorItem
				Me._importMapProvider = New VendorItemImportMapProvider()
				Me._importProvider = New VendorItemImportProvider(logLevel, taskController)
				Me._validator = New VendorItemImportValidator
			Case ImportService.ImportType.EntityItem
				Me._importMapProvider = New EntityItemImportMapProvider()
				Me._importProvider = New EntityItemImportProvider(logLevel, taskController)
				Me._validator = New EntityItemImportValidator
			Case ImportService.ImportType.VendorEntityItem
				Me._importMapProvider = New VendorEntityItemImportMapProvider()
				Me._importProvider = New VendorEntityItemImportProvider(logLevel, taskController)
				Me._validator = New VendorEntityItemImportValidator
			Case ImportService.ImportType.Recipes
				Me._importMapProvider = New RecipeImportMapProvider()
				Me._importProvider = New RecipeImportProvider(logLevel, taskController)
				Me._validator = New RecipeImportValidator
			Case ImportService.ImportType.FullyCostedLabour
				Me._importMapProvider = New FullyCostedLabourImportMapProvider()
				Me._importProvider = New FullyCostedLabourImportProvider(logLevel, taskController)
				Me._validator = New FullyCostedLabourImportValidator()
			Case ImportService.ImportType.POSItemMapping
				Me._importMapProvider = New POSItemMappingImportMapProvider()
				Me._importProvider = New POSItemMappingImportProvider(logLevel, taskController)
				Me._validator = New POSItemMappingImportValidator()
			Case ImportService.ImportType.EnterpriseOrder
				Me._importMapProvider = New EnterpriseOrderImportMapProvider()
				Me._importProvider = New EnterpriseOrderImportProvider(logLevel, taskController)
				Me._validator = New EnterpriseOrderImportValidator()
			Case ImportService.ImportType.StockCount
				Me._importMapProvider = New StockCountImportMapProvider()
				Me._importProvider = New StockCountImportProvider(logLevel, taskController)
				Me._validator = New StockCountImportValidator()
			Case ImportService.ImportType.SalesItemCharacteristic
				Me._importMapProvider = New SalesItemCharacteristicImportMapProvider()
				Me._importProvider = New SalesItemCharacteristicImportProvider(logLevel, taskController)
				Me._validator = New SalesItemCharacteristicImportValidator()
			Case ImportService.ImportType.EntityCharacteristic
				Me._importMapProvider = New EntityCharacteristicImportMapProvider()
				Me._importProvider = New EntityCharacteristicImportProvider(logLevel, taskController)
				Me._validator = New EntityCharacteristicImportValidator()
			Case ImportService.ImportType.EntityItemActivation
				Me._importMapProvider = New EntityItemActivationImportMapProvider()
				Me._importProvider = New EntityItemActivationImportProvider(logLevel, taskController)
				Me._validator = New EntityItemActivationImportValidator()
			Case ImportService.ImportType.InventoryItemCharacteristic
				Me._importMapProvider = New InventoryItemCharacteristicImportMapProvider()
				Me._importProvider = New InventoryItemCharacteristicImportProvider(logLevel, taskController)
				Me._validator = New InventoryItemCharacteristicImportValidator()
			Case ImportService.ImportType.TrafficData
				Me._importMapProvider = New TrafficDataImportMapProvider()
				Me._importProvider = New TrafficDataImportProvider(logLevel, taskController)
				Me._validator = New TrafficDataImportValidator()
			Case ImportService.ImportType.BusinessCalendar
				Me._importMapProvider = New BusinessCalendarImportMapProvider()
				Me._importProvider = New BusinessCalendarImportProvider(logLevel, taskController)
				Me._validator = New BusinessCalendarImportValidator()
			Case ImportService.ImportType.SalesItemGroup
				Me._importMapProvider = New SalesItemGroupImportMapProvider()
				Me._importProvider = New SalesItemGroupImportProvider(logLevel, taskController)
				Me._validator = New SalesItemGroupImportValidator()
			Case ImportService.ImportType.SalesItemDepartment
				Me._importMapProvider = New SalesItemDepartmentImportMapProvider()
				Me._importProvider = New SalesItemDepartmentImportProvider(logLevel, taskController)
				Me._validator = New SalesItemDepartmentImportValidator()
			Case ImportService.ImportType.SalesItemCategory
				Me._importMapProvider = New SalesItemCategoryImportMapProvider()
				Me._importProvider = New SalesItemCategoryImportProvider(logLevel, taskController)
				Me._validator = New SalesItemCategoryImportValidator()
			Case ImportService.ImportType.InventoryItemGroup
				Me._importMapProvider = New InventoryItemGroupImportMapProvider()
				Me._importProvider = New InventoryItemGroupImportProvider(logLevel, taskController)
				Me._validator = New InventoryItemGroupImportValidator()
			Case ImportService.ImportType.InventoryItemSubGroup
				Me._importMapProvider = New InventoryItemSubGroupImportMapProvider()
				Me._importProvider = New InventoryItemSubGroupImportProvider(logLevel, taskController)
				Me._validator = New InventoryItemSubGroupImportValidator()
			Case ImportService.ImportType.StoreCalendar
				Me._importMapProvider = New StoreCalendarImportMapProvider()
				Me._importProvider = New StoreCalendarImportProvider(logLevel, taskController)
				Me._validator = New StoreCalendarImportProviderValidator()
			Case ImportService.ImportType.LoyaltyEmployee
				Me._importMapProvider = New LoyaltyEmployeeMapProvider()
				Me._importProvider = New LoyaltyEmployeeImportProvider(logLevel, taskController)
				Me._validator = New LoyaltyEmployeeImportValidator()
			Case ImportService.ImportType.SalesAdjustment
				Me._importMapProvider = New SalesAdjustmentImportMapProvider()
				Me._importProvider = New SalesAdjustmentImportProvider(logLevel, taskController)
				Me._validator = New SalesAdjustmentImportValidator()
			' TransactionBudget2 reuses the TransactionBudget map provider and validator classes
			' and changes only the import provider.
			Case ImportService.ImportType.TransactionBudget2
				Me._importMapProvider = New TransactionBudgetImportMapProvider()
				Me._importProvider = New TransactionBudget2ImportProvider(logLevel, taskController)
				Me._validator = New TransactionBudgetImportValidator
			Case ImportService.ImportType.LoyaltyVoucher
				Me._importMapProvider = New LoyaltyVoucherImportMapProvider()
				Me._importProvider = New LoyaltyVoucherImportProvider(logLevel, taskController)
				Me._validator = New LoyaltyVoucherImportValidator
			Case ImportService.ImportType.OrderConfirmationSimple
				Me._importMapProvider = New OrderConfirmationSimpleImportMapProvider()
				Me._importProvider = New OrderConfirmationSimpleImportProvider(logLevel, taskController)
				Me._validator = New OrderConfirmationSimpleImportValidator
			Case ImportService.ImportType.QUAREBEXCustomerImport
				Me._importMapProvider = New QUAREBEXCustomerImportMapProvider()
				Me._importProvider = New QUAREBEXCustomerImportProvider(logLevel, taskController)
				Me._validator = New QUAREBEXCustomerImportValidator
			Case ImportService.ImportType.QUAREBEXOnAccountSalesImport
				Me._importMapProvider = New QUAREBEXOnAccountSalesImportMapProvider
				Me._importProvider = New QUAREBEXOnAccountSalesImportProvider(logLevel, taskController)
				Me._validator = New QUAREBEXOnAccountSalesImportValidator
			Case ImportService.ImportType.TimePunchImport
				Me._importMapProvider = New TimePunchImportMapProvider
				Me._importProvider = New TimePunchImportProvider(logLevel, taskController)
				Me._validator = New TimePunchImportValidator
			Case ImportService.ImportType.GoldCard
				Me._importMapProvider = New GoldCardImportMapProvider
				Me._importProvider = New GoldCardImportProvider(logLevel, taskController)
				Me._validator = New GoldCardImportValidator
			Case ImportService.ImportType.RegularCard
				Me._importMapProvider = New RegularCardImportMapProvider
				Me._importProvider = New RegularCardImportProvider(logLevel, taskController)
				Me._validator = New RegularCardImportValidator
			Case ImportService.ImportType.Vendor
				Me._importMapProvider = New VendorImportMapProvider
				Me._importProvider = New VendorImportProvider(logLevel, taskController)
				Me._validator = New VendorImportValidator
			Case ImportService.ImportType.Transfers
				Me._importMapProvider = New TransfersImportMapProvider
				Me._importProvider = New TransfersImportProvider(logLevel, taskController)
				Me._validator = New TransfersImportValidator
			Case ImportService.ImportType.InventoryAdjustments
				Me._importMapProvider = New InventoryAdjustmentImportMapProvider
				Me._importProvider = New InventoryAdjustmentImportProvider(logLevel, taskController)
				Me._validator = New InventoryAdjustmentImportValidator
			Case ImportService.ImportType.FormStructureData
				Me._importMapProvider = New FormStructureDataImportMapProvider
				Me._importProvider = New FormStructureDataImportProvider(logLevel, taskController)
				Me._validator = New FormStructureDataImportValidator
			Case ImportService.ImportType.QUAREBEXGoLiveImport
				Me._importMapProvider = New QUAREBEXGoLiveImportMapProvider
				Me._importProvider = New QUAREBEXGoLiveImportProvider(logLevel, taskController)
				Me._validator = New QUAREBEXGoLiveImportValidator
			Case ImportService.ImportType.ScheduledPurchaseOrder
				Me._importMapProvider = New ScheduledPurchaseOrderImportMapProvider
				Me._importProvider = New ScheduledPurchaseOrderImportProvider(logLevel, taskController)
				Me._validator = New ScheduledPurchaseOrderImportValidator
			Case ImportService.ImportType.ForecastImport
				Me._importMapProvider = New ForecastImportMapProvider
				Me._importProvider = New ForecastImportProvider(logLevel, taskController)
				Me._validator = New ForecastImportValidator
			Case ImportService.ImportType.AllocationImport
				Me._importMapProvider = New AllocationImportMapProvider
				Me._importProvider = New AllocationImportProvider(logLevel, taskController)
				Me._validator = New AllocationImportValidator
			Case ImportService.ImportType.VendorItemRulesImport
				Me._importMapProvider = New VendorItemRulesImportMapProvider
				Me._importProvider = New VendorItemRulesImportProvider(logLevel, taskController)
				Me._validator = New VendorItemRulesImportValidator
			Case ImportService.ImportType.ReceiptAdviceImport
				Me._importMapProvider = New ReceiptAdviceImportMapProvider
				Me._importProvider = New ReceiptAdviceImportProvider(logLevel, taskController)
				Me._validator = New ReceiptAdviceImportValidator
			' Any enum value without a case ends here, including members added to ImportType
			' later. A new import type therefore needs its own case before it can be constructed.
			Case Else
				Throw New NotImplementedException(String.Format("ImportType {0} not implemented", importType))
		End Select
		' Each assigned component gets its dependencies from the container here, after every
		' component has been created. The checks skip components left Nothing. Given the cases
		' above, only the LabourHours validator can be Nothing at this point.
		If Me._importProvider IsNot Nothing Then
			Brinofen.Common.IoC.InjectDependencies(Me._importProvider)
		End If
		If Me._importMapProvider IsNot Nothing Then
			Brinofen.Common.IoC.InjectDependencies(Me._importMapProvider)
		End If
		If Me._validator IsNot Nothing Then
			Brinofen.Common.IoC.InjectDependencies(Me._validator)
		End If

		' The title joins the member's enum description with the current UTC time, formatted by
		' the current culture. For example, a description of "Vendor Pricing" gives "Vendor
		' Pricing Data Import on" followed by that time.
		Dim itemText As String = String.Format("{0} Data Import on {1}", EnumUtils(Of ImportService.ImportType).GetDescription(importType), Date.UtcNow.ToString)
		Dim itemDetailText As String = String.Format("Starting Data Import")
		Dim masterAudit As AuditItem = ImportService.GetAuditItem(ImportService.ImportEvent.LogEvent, itemText, itemDetailText)
		' The master audit item is inserted as soon as the set is built, whether or not an import
		' is ever run with it. Each DataImportClassSet also starts its own empty
		' AuditDataImportList.
		AuditService.InsertAuditItem(masterAudit, Nothing)
		Dim auditLog As New AuditDataImportList

		' _importProvider is used here without a null check. This holds because every case assigns
		' it and the Case Else throws.
		Me._importProvider.MasterAudit = masterAudit
		Me._importProvider.AuditLog = auditLog

		' Every map provider gets MappingDetails set to the argument, even when that argument is
		' Nothing. For the types whose map provider constructor takes no argument, this is the
		' only way the mapping details reach the map provider.
		If _importMapProvider IsNot Nothing Then
			Me._importMapProvider.MappingDetails = mappingDetails
		End If
	End Sub

	''' <summary>
	''' Overflow import types are set up here. ImportType keeps its default value, and only
	''' EmployeeSecurityGroup assigns the providers; any other value stops construction before
	''' anything is audited.
	''' </summary>
	Public Sub New(importTypeOverflow As ImportService.ImportTypeOverflow, ByVal taskController As ITaskController, Optional logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic, Optional mappingDetails As DataImportMappedDetails = Nothing)
		' Follows the same flow as the first constructor for the overflow enum. It chooses the
		' classes, writes and attaches the starting audit item with a new audit list, and then
		' sets MappingDetails.
		Me._importTypeOverflow = importTypeOverflow
		Dim importTypeAudit As New AuditDataImport
		importTypeAudit.ImportTypeOverflow = CInt(importTypeOverflow)
		Select Case importTypeOverflow
			Case ImportService.ImportTypeOverflow.EmployeeSecurityGroup
				Me._importMapProvider = New EmployeeSecurityGroupImportMapProvider
				Me._importProvider = New EmployeeSecurityGroupImportProvider(logLevel, taskController)
				' GroupService.GroupListAll is evaluated once, here. The validator therefore works
				' from the groups that exist at the moment the set is built.
				Me._validator = New EmployeeSecurityGroupImportValidator(GroupService.GroupListAll)
			Case Else
				Throw New NotImplementedException(String.Format("ImportTypeOverflow {0} not implemented", importTypeOverflow))
		End Select

		' The description is taken from the overflow enum, so the audit title names the overflow
		' type rather than ImportType's default member.
		Dim itemText As String = String.Format("{0} Data Import on {1}", EnumUtils(Of ImportService.ImportTypeOverflow).GetDescription(importTypeOverflow), Date.UtcNow.ToString)
		Dim itemDetailText As String = String.Format("Starting Data Import")
		Dim masterAudit As AuditItem = ImportService.GetAuditItem(ImportService.ImportEvent.LogEvent, itemText, itemDetailText)
		AuditService.InsertAuditItem(masterAudit, Nothing)
		Dim auditLog As New AuditDataImportList

		Me._importProvider.MasterAudit = masterAudit
		Me._importProvider.AuditLog = auditLog

		If _importMapProvider IsNot Nothing Then
			Me._importMapProvider.MappingDetails = mappingDetails
		End If
	End Sub
End Class

''' <summary>
''' An import source for EDI files. The whole file is converted to XML during construction, and
''' reading it is left to XmlImportSourceProvider. This class adds the EDI file name, the mapping
''' that was used, the Edi source type and the handling of the file on disposal.
''' </summary>
Public Class EdiImportSourceProvider
	Inherits XmlImportSourceProvider

	''' <summary>
	''' Path of the original EDI file. Disposal moves or archives this file, and SourceSummary shows
	''' it.
	''' </summary>
	Private _ediSourceFilename As String
	Private _ediMapping As EdiMapping
	''' <summary>
	''' The class resolved from the mapping's class-name attribute. It is kept for callers through
	''' MappingClass.
	''' </summary>
	Private _ediMappingClass As Type

	Public ReadOnly Property Mapping As EdiMapping
		Get
			Return _ediMapping
		End Get
	End Property

	Public ReadOnly Property MappingClass As Type
		Get
			Return _ediMappingClass
		End Get
	End Property

	Public ReadOnly Property EdiSourceFilename As String
		Get
			Return _ediSourceFilename
		End Get
	End Property

	''' <summary>
	''' With Byte as the underlying type, this enum can hold at most 256 members. Each member's
	''' EnumClassName must name a class in Brinofen.Mapping.
	''' </summary>
	Public Enum EdiMapping As Byte
		''' <summary>
		''' A new mapping needs a member here whose attribute names a class with a parameterless
		''' constructor that implements IXmlDocumentProvider. GetXmlDocumentFromEdiFile creates that
		''' class through Activator.CreateInstance and assigns the result to that interface.
		''' </summary>
		<EnumClassName("Torlavan_X12_810_To_PurchaseOrder")>
		Torlavan_X12_810_To_PurchaseOrder
	End Enum

	''' <summary>
	''' The EDI file is converted inside the MyBase.New argument list because the base constructor
	''' needs the XmlDocument, and no instance member may be used before the base call. That is why
	''' the conversion helpers are Shared. The schema source type is Undefined, and the third base
	''' argument is Nothing. GetClassType runs a second time afterwards to fill MappingClass.
	''' </summary>
	Public Sub New(ByVal ediSourceFilename As String, ByVal ediMapping As EdiMapping, importSourceMapper As IImportMapProvider, taskController As ITaskController, Optional logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic, Optional archiveSourceFile As Boolean = True)
		' Create temp Xml doc based on ediMapping
		MyBase.New(GetXmlDocumentFromEdiFile(ediSourceFilename, ediMapping), XmlSchemaSourceType.Undefined, Nothing, importSourceMapper, taskController, logLevel, archiveSourceFile)
		_ediSourceFilename = ediSourceFilename
		_ediMapping = ediMapping
		_ediMappingClass = GetClassType(ediMapping)
	End Sub

	''' <summary>
	''' Resolves the mapping class, creates an instance of it and asks it to convert the named file.
	''' If GetClassType returns Nothing, Activator.CreateInstance throws ArgumentNullException, so
	''' construction fails before the base class exists. An instance that does not implement
	''' IXmlDocumentProvider fails at the assignment with InvalidCastException.
	''' </summary>
	Private Shared Function GetXmlDocumentFromEdiFile(ByVal ediSourceFilename As String, ByVal ediMapping As EdiMapping) As Xml.XmlDocument
		Dim classType = GetClassType(ediMapping)
		Dim xmlProvider As IXmlDocumentProvider = Activator.CreateInstance(classType)
		Return xmlProvider.GetXmlDocument(ediSourceFilename)
	End Function

	Public Shared Function GetEdiMapping(ByVal ediMappingString As String) As EdiMapping
		' Matching ignores case, so "torlavan_x12_810_to_purchaseorder" is accepted. Enum.Parse
		' also accepts numeric strings, and these may give values with no named member. An
		' unknown name or an empty string throws ArgumentException, and Nothing throws
		' ArgumentNullException.
		Return CType([Enum].Parse(GetType(EdiMapping), ediMappingString, True), EdiMapping)
	End Function

	Private Shared Function GetClassType(ByVal ediMapping As EdiMapping) As Type
		' This builds an assembly-qualified name from the enum's class-name attribute. For
		' Torlavan_X12_810_To_PurchaseOrder it gives
		' "Brinofen.Mapping.Torlavan_X12_810_To_PurchaseOrder,Brinofen.Mapping". Because
		' throwOnError is False, an unknown class returns Nothing instead of throwing.
		Return Type.GetType(String.Format("Brinofen.Mapping.{0},Brinofen.Mapping", EnumUtils(Of EdiMapping).GetClassName(ediMapping)), False)
	End Function

	Private Shared Function GetClassName(ByVal ediMapping As EdiMapping) As String
		Return EnumUtils(Of EdiMapping).GetClassName(ediMapping)
	End Function

	''' <summary>
	''' The file handling runs at most once, because after the first call disposedValue is True and
	''' later calls do nothing. A call with disposing False touches no file but still marks the
	''' object disposed. MoveSourceFileForReprocess takes precedence over ArchiveSourceFile, and
	''' when both are False the EDI file stays where it is.
	''' </summary>
	Protected Overrides Sub Dispose(disposing As Boolean)
		If Not disposedValue Then
			If disposing Then
				' Close ImportSource
				Close()
				If MoveSourceFileForReprocess Then
					RENVATECUtils.ManageFiles.MoveFileToProcessedDirectory(_ediSourceFilename)
				ElseIf ArchiveSourceFile Then
					' Archiving uses the daily-folder and date-stamped-name styles under the
					' "Archive" argument and acts on the original EDI path, not on the XML built
					' from it.
					RENVATECUtils.ManageFiles.ArchiveFile(_ediSourceFilename, RENVATECUtils.ManageFiles.ArchiveFolderStyle.DailyFolder, RENVATECUtils.ManageFiles.ArchiveFileNameStyle.DateStampFileName, "Archive")
				End If
			End If
		End If
		disposedValue = True
	End Sub

	''' <summary>
	''' Overrides the base class to report Edi, even though the data is read through the XML base
	''' class.
	''' </summary>
	Public Overrides ReadOnly Property SourceType As ImportService.ImportSourceType
		Get
			Return ImportService.ImportSourceType.Edi
		End Get
	End Property

	Public Overrides ReadOnly Property SourceSummary As String
		Get
			' Shows the original EDI file rather than any XML. For example, a source file
			' order.edi gives "EDI | Source: order.edi".
			Return String.Format("EDI | Source: {0}", _ediSourceFilename)
		End Get
	End Property
End Class
