' Validates one imported inventory item record and records the import directives it carries.
' Validate casts the target, checks that each of five unit fields converts to the inventory unit,
' sets the record's update flags from field directives, then checks the item code and the product
' cost classification. Unit checks go through CheckCreateUOMConversion, which can insert a missing
' conversion when the field has an {AddUOMMapping} directive, so validation can write conversions
' as a side effect. Every check runs even after an earlier failure; each failure adds an error
' event to the record's ValidationErrors and makes Validate return False.
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces
Imports Brinofen.Core.Services.Interfaces

''' <summary>
''' Validator for Inventory Item Master Import
''' </summary>
Public Class InventoryItemMasterImportValidator
	Inherits ValidatorBase

#Region "Fields"

       ''' <summary>
       ''' Backing field for the lazily resolved classification service; it stays Nothing until the
       ''' property below is first read.
       ''' </summary>
       Private _productCostClassificationService As IProductCostClassificationService
#End Region

#Region "Constructors"

	''' <summary>
	''' Public sole constructor
	''' </summary>
	Sub New()
		MyBase.New()
       End Sub

#End Region

#Region "Properties"

       Private ReadOnly Property ProductCostClassificationService As IProductCostClassificationService
           Get
               ' Resolves through IoC on first use only, so each validator instance resolves the
               ' service at most once and records without a classification description never
               ' trigger a resolve.
               If _productCostClassificationService Is Nothing Then
                   _productCostClassificationService = IoC.Resolve(Of IProductCostClassificationService)()
               End If
               Return _productCostClassificationService
           End Get
       End Property
#End Region


#Region "Overrides"

	''' <summary>
	''' Performs validation on target object.
	''' </summary>
	''' <param name="target">target object to be validated</param>
	''' <returns>True or False - was target validated</returns>
	''' <remarks>The validation errors should be
	''' added to the targets ValidationErrors property
	''' </remarks>
	Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean

		Dim bIsValid As Boolean = True
		' CType on a reference type throws InvalidCastException if the target is not an
		' InventoryItemMasterImport, so this validator must only be given records of that type.
		Dim oItem As InventoryItemMasterImport = CType(target, InventoryItemMasterImport)

		' Perform specific validations
           If Not CheckCreateUOMConversion(NameOf(oItem.PurchaseUnit), oItem.PurchaseUnit, oItem.InventoryUnit) Then
               ' NameOf passes the property name, such as "PurchaseUnit", as the directive name,
               ' so the directive lookup and the error text both use the field's own name; because
               ' the checks are independent ifs, one record can collect up to five conversion
               ' errors.
               bIsValid = False
               oItem.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}, Item Code '{1}': PurchaseUnit '{2}' conversion to inventory unit '{3}' does not exist", oItem.RecordNumber, oItem.ItemCode, oItem.PurchaseUnit, oItem.InventoryUnit)))
           End If
           If Not CheckCreateUOMConversion(NameOf(oItem.StockTakeOuter), oItem.StockTakeOuter, oItem.InventoryUnit) Then
               bIsValid = False
               oItem.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}, Item Code '{1}': StockTakeOuter '{2}' conversion to inventory unit '{3}' does not exist", oItem.RecordNumber, oItem.ItemCode, oItem.StockTakeOuter, oItem.InventoryUnit)))
           End If
           If Not CheckCreateUOMConversion(NameOf(oItem.StockTakeInner), oItem.StockTakeInner, oItem.InventoryUnit) Then
               bIsValid = False
               oItem.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}, Item Code '{1}': StockTakeInner '{2}' conversion to inventory unit '{3}' does not exist", oItem.RecordNumber, oItem.ItemCode, oItem.StockTakeInner, oItem.InventoryUnit)))
           End If
           If Not CheckCreateUOMConversion(NameOf(oItem.StockTakeUnit4), oItem.StockTakeUnit4, oItem.InventoryUnit) Then
               bIsValid = False
               oItem.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}, Item Code '{1}': StockTakeUnit4 '{2}' conversion to inventory unit '{3}' does not exist", oItem.RecordNumber, oItem.ItemCode, oItem.StockTakeUnit4, oItem.InventoryUnit)))
           End If
           If Not CheckCreateUOMConversion(NameOf(oItem.ReportingUnit), oItem.ReportingUnit, oItem.InventoryUnit) Then
               bIsValid = False
               oItem.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}, Item Code '{1}': ReportingUnit '{2}' conversion to inventory unit '{3}' does not exist", oItem.RecordNumber, oItem.ItemCode, oItem.ReportingUnit, oItem.InventoryUnit)))
           End If

           ' Check all fields with a directive to see if there is an update required.
           oItem.UpdateEntityItemStatus = CheckFieldDirective("Status", "{UpdateEntityItem}")
           ' PerformStockCount is read for two different directives, giving two separate flags, so
           ' a field can carry more than one directive.
           oItem.UpdateEntityItemPerformStockTake = CheckFieldDirective("PerformStockCount", "{UpdateEntityItem}")
           oItem.UpdateEntityItemPerformStockTakeExcludeCountType = CheckFieldDirective("PerformStockCount", "{UpdateEntityItemExcludeCountType}")
           oItem.UpdateEntityItemDisableInventoryUnitCount = CheckFieldDirective("DisableInventoryUnitCount", "{UpdateEntityItem}")
           oItem.UpdateEntityItemDisableInnerUnitCount = CheckFieldDirective("DisableInnerUnitCount", "{UpdateEntityItem}")
           oItem.UpdateEntityItemDisableOuterUnitCount = CheckFieldDirective("DisableOuterUnitCount", "{UpdateEntityItem}")
           oItem.UpdateMissingReportingUnitToInventoryUnit = CheckFieldDirective("ReportingUnit", "{DefaultToInventoryUnit}")
           oItem.UpdateEntityItemDisableUnit4Count = CheckFieldDirective("DisableUnit4Count", "{UpdateEntityItem}")
           ' This flag must be set before the classification check below, which reads it to decide
           ' whether an unknown description is an error.
           oItem.InsertMissingProductCostClassifications = CheckFieldDirective(NameOf(oItem.ProductCostClassificationDescription), "{InsertMissing}")
           oItem.UpdateEntityItemStocktakeUnit4ID = CheckFieldDirective("StockTakeUnit4", "{UpdateEntityItem}")

           oItem.UpdateEntityItemWaste = CheckFieldDirective("Waste", "{UpdateEntityItem}")

           Dim itemCode As Long
           ' The parsed value is discarded; only numeric form matters, so "00123" or "-5" pass
           ' while "12A" or an empty code fail.
           If Not Long.TryParse(oItem.ItemCode, itemCode) Then
               bIsValid = False
               target.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: '{1}' is not a valid ItemCode, must be numeric only", oItem.RecordNumber, oItem.ItemCode)))
           End If

           ' AndAlso short-circuits, so the service is queried only when no {InsertMissing}
           ' directive is present and a description was supplied; an empty description is never
           ' reported.
           If (Not oItem.InsertMissingProductCostClassifications) AndAlso (Not String.IsNullOrEmpty(oItem.ProductCostClassificationDescription)) AndAlso Not ProductCostClassificationService.NameExists(oItem.ProductCostClassificationDescription) Then
               bIsValid = False
               target.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: '{1}' is not a valid ProductCostClassificationDescription type!", oItem.RecordNumber, oItem.ProductCostClassificationDescription)))
           End If

		' False if any single check failed; the matching errors are already on the record.
		Return bIsValid

	End Function

#End Region

	''' <summary>
	''' If the unit conversion doesn't exist, but has a UOM mapping directive, insert it to the UOMConversion table.
	''' returns False if the UOM conversion can't be set as an active UOM conversion.
	''' </summary>
       ''' <returns></returns>
       ''' <remarks></remarks>
       Public Function CheckCreateUOMConversion(ByVal directiveName As String, ByVal unitFrom As String, ByVal unitTo As String) As Boolean

           ' Starts False so that an invalid conversion without the directive, a failed lookup, or
           ' a failed insert all report failure.
           Dim result As Boolean = False

           ' An already valid conversion succeeds at once, and the directive is not consulted.
           If UnitService.CheckConversionValid(unitFrom, unitTo) Then
               result = True
           Else
               ' Without an {AddUOMMapping} directive on this field, the missing conversion stays
               ' a failure.
               If CheckFieldDirective(directiveName, "{AddUOMMapping}") Then

                   ' The insert uses the from unit, to unit and rate of the record this lookup
                   ' returns, not the raw field values.
                   Dim conversion As Brinofen.BusinessObjects.UOMConversion = UnitService.ListByFromUnitAndToUnit(unitFrom, unitTo, Nothing)

                   ' Success needs both a found conversion and an insert result above zero; for
                   ' example, PurchaseUnit "CASE" to "EA" with the directive, a found record and
                   ' an insert returning 1 gives True.
                   If (conversion IsNot Nothing) AndAlso (UnitService.InsertUnit(conversion.sFromUnit_cd, conversion.sToUnit_cd, conversion.fConversionRate) > 0) Then
                       result = True
                   End If
               End If
           End If

           Return result

       End Function

End Class
