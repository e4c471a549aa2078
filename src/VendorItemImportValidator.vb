' Validates one vendor item import record and fills in values derived from it before the import
' runs. Validate first turns the per-field directives into flags on the record. It may then fill a
' missing purchase unit from the item. Next it resolves the purchase unit to an ID and checks that
' both the purchase unit and the stock-take inner convert to the inventory unit.
' CheckCreateUOMConversion does that check and can create a missing conversion when a directive
' allows it. Errors go into the record's ValidationErrors, and most of them also make Validate
' return False.
Imports Brinofen.BusinessObjects
Imports Brinofen.Utilities

Public Class VendorItemImportValidator
    Inherits ValidatorBase
    ''' <summary>
    ''' The target must be a VendorItemImport, or CType throws. The checks don't stop at the first
    ''' failure, so every problem with a record is reported in one pass.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Dim isValid As Boolean = True
        Dim vendoritemImport As VendorItemImport = CType(target, VendorItemImport)

        ' These flags must be set before the fallback below reads UpdateFromItem_PurchaseUnit. One
        ' field, such as PurchaseUnit, is checked against several directive tags, each giving its
        ' own flag.
        vendoritemImport.UpdateFromItem_PurchaseUnit = CheckFieldDirective("PurchaseUnit", "{UpdateFromItem}")

        vendoritemImport.UpdateVendorEntityItem_DiscontinueDate = CheckFieldDirective("DiscontinueDate", "{UpdateVendorEntityItem}")
        vendoritemImport.UpdateVendorEntityItem_PerformStockCount = CheckFieldDirective("PerformStockCount", "{UpdateVendorEntityItem}")
        vendoritemImport.UpdateVendorEntityItem_PurchaseUnit = CheckFieldDirective("PurchaseUnit", "{UpdateVendorEntityItem}")
        vendoritemImport.UpdateVendorEntityItem_ReplacedVendorItemCode = CheckFieldDirective("ReplacedVendorItemCode", "{UpdateVendorEntityItem}")
        vendoritemImport.UpdateVendorEntityItem_SetCostToLastPurchasePrice = CheckFieldDirective("SetCostToLastPurchasePrice", "{UpdateVendorEntityItem}")
        vendoritemImport.UpdateVendorEntityItem_StockTakeInner = CheckFieldDirective("StockTakeInner", "{UpdateVendorEntityItem}")

        vendoritemImport.AddUOMMapping_PurchaseUnit = CheckFieldDirective("PurchaseUnit", "{AddUOMMapping}")
        vendoritemImport.DefaultToReportingUnit_PurchaseUnit = CheckFieldDirective("PurchaseUnit", "{DefaultToReportingUnit}")

        vendoritemImport.InsertVendorEntityItem_VendorItemCode = CheckFieldDirective("VendorItemCode", "{InsertVendorEntityItem}")

        vendoritemImport.UpdateEntityItem_PurchaseUnit = CheckFieldDirective("PurchaseUnit", "{UpdateEntityItem}")
        vendoritemImport.UpdateEntityItem_StockTakeInner = CheckFieldDirective("StockTakeInner", "{UpdateEntityItem}")

        ' The purchase unit is copied from the item only when the record has none and the
        ' UpdateFromItem directive is on. If no item matches the code, the unit stays empty and
        ' fails the next check.
        If String.IsNullOrEmpty(vendoritemImport.PurchaseUnit) AndAlso vendoritemImport.UpdateFromItem_PurchaseUnit = True Then
            Dim item As Item = ItemService.GetByItemCode_Reader(vendoritemImport.ItemCode, Nothing)
            If item IsNot Nothing Then
                vendoritemImport.PurchaseUnit = item.PurchaseUnit
            End If
        End If

        If String.IsNullOrEmpty(vendoritemImport.PurchaseUnit) Then
            isValid = False
            vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Missing PurchaseUnit.", vendoritemImport.RecordNumber)))
        Else
            ' When no unit has this name, PurchaseUnitID is left unchanged, and the HasValue test
            ' decides whether the unit counts as missing.
            Dim unitOfMeasureName As UnitOfMeasure = UnitOfMeasureService.GetByUomName(vendoritemImport.PurchaseUnit, Nothing)
            If (unitOfMeasureName IsNot Nothing) Then
                vendoritemImport.PurchaseUnitID = unitOfMeasureName.UnitOfMeasureID
            End If

            If Not vendoritemImport.PurchaseUnitID.HasValue Then
                isValid = False
                vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: PurchaseUnit '{1}' does not exist.", vendoritemImport.RecordNumber, vendoritemImport.PurchaseUnit)))
            Else
                'The purchase unit name exists, now we need to check that its conversion to the inventory unit exists
                Dim IsConversionToInventoryUnitExists As Boolean = CheckCreateUOMConversion("PurchaseUnit", vendoritemImport.PurchaseUnit, vendoritemImport.InventoryUnit)
                ' Passing "PurchaseUnit" as the directive name lets a directive on that field
                ' create the missing conversion instead of failing the record.
                If IsConversionToInventoryUnitExists = False Then
                    isValid = False
                    vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: PurchaseUnit '{1}' conversion to inventory unit '{2}' does not exist",
                                                                                                             vendoritemImport.RecordNumber, vendoritemImport.PurchaseUnit, vendoritemImport.InventoryUnit)))
                End If
            End If
        End If

        ' A missing or zero StockTakeInnerID turns off both StockTakeInner update flags, even if
        ' their directives were set above. The conversion check that follows still runs for
        ' StockTakeInner.
        If vendoritemImport.StockTakeInnerID Is Nothing OrElse vendoritemImport.StockTakeInnerID = 0 Then
            vendoritemImport.UpdateEntityItem_StockTakeInner = False
            vendoritemImport.UpdateVendorEntityItem_StockTakeInner = False
        End If

        Dim IsConversionToInventoryUnitExistsForStockTakeInner As Boolean = CheckCreateUOMConversion("StockTakeInner", vendoritemImport.StockTakeInner, vendoritemImport.InventoryUnit)
        If IsConversionToInventoryUnitExistsForStockTakeInner = False Then
            isValid = False
            vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: StockTakeInner '{1}' conversion to inventory unit '{2}' does not exist",
                                                                                                           vendoritemImport.RecordNumber, vendoritemImport.StockTakeInner, vendoritemImport.InventoryUnit)))
        End If

        If Not String.IsNullOrEmpty(vendoritemImport.ReplacedVendorItemCode) Then
            ' VendorID and ItemID are read with .Value, so both must already be set, or this
            ' throws. If the replacement code already exists for this vendor and item, a
            ' MultiSelect event is logged and the replacement code is cleared. The record stays
            ' valid, but the rename is dropped.
            Dim item As VendorItem = VendorItemService.GetVendorItemByVendorIDItemIDVendorCode(vendoritemImport.VendorID.Value, vendoritemImport.ItemID.Value, vendoritemImport.ReplacedVendorItemCode)
            If Not item Is Nothing Then
                vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.MultiSelect, String.Format("Import Record #{0}: Vendor Item with Vendor Code: {1}; ItemCode: {2}; VendorItemCode {3} already exists. Cannot Replace Vendor Item Code. ", vendoritemImport.RecordNumber, vendoritemImport.VendorCode, vendoritemImport.ItemCode, vendoritemImport.ReplacedVendorItemCode)))
                vendoritemImport.ReplacedVendorItemCode = ""
            End If
        End If

        ' Only a delete operation requires the vendor item to already exist; other operations skip
        ' this lookup.
        If vendoritemImport.Operation = "D" Then
            Dim item As VendorItem = VendorItemService.GetVendorItemByVendorIDItemIDVendorCode(vendoritemImport.VendorID.Value, vendoritemImport.ItemID.Value, vendoritemImport.VendorItemCode)
            If item Is Nothing Then
                isValid = False
                vendoritemImport.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Vendor Item with Vendor Code: {1}; ItemCode: {2}; VendorItemCode: {3} cannot be deleted as it does not exist.", vendoritemImport.RecordNumber, vendoritemImport.VendorCode, vendoritemImport.ItemCode, vendoritemImport.VendorItemCode)))
            End If
        End If
        ' This clears only the local reference, so the caller's record keeps every change made
        ' above.
        vendoritemImport = Nothing
        Return isValid
    End Function

    ''' <summary>
    ''' Returns True at once when UnitService reports the conversion as valid. Otherwise it tries to
    ''' create the conversion only when a non-empty directive is registered for directiveName. For
    ''' example, a purchase unit with no conversion and no directive returns False without any
    ''' insert.
    ''' </summary>
    Public Function CheckCreateUOMConversion(directiveName As String, unitFrom As String, unitTo As String) As Boolean
        Dim conversionExists As Boolean = False
        'Check if the conversion already exists
        Dim conversion = UnitService.CheckConversionValid(unitFrom, unitTo)
        If conversion = True Then
            conversionExists = True
        Else
            'Conversion is not present, now we check if we should create the conversion
            Dim createConversionDirective As String = Nothing
            ' The directive is read only when one is registered under this field name, and it
            ' stays Nothing otherwise.
            If ValidationDirective.Contains(directiveName) Then
                createConversionDirective = ValidationDirective(directiveName).Directive
            End If

            If Not String.IsNullOrEmpty(createConversionDirective) Then
                Dim uomConversion As Brinofen.BusinessObjects.UOMConversion = UnitService.ListByFromUnitAndToUnit(unitFrom, unitTo, Nothing)
                If uomConversion IsNot Nothing Then
                    ' The conversion counts as existing only when the insert returns a positive
                    ' ID. If no UOMConversion matches the unit pair, nothing is inserted and the
                    ' result is False.
                    Dim ID = UnitService.InsertUnit(uomConversion.sFromUnit_cd, uomConversion.sToUnit_cd, uomConversion.fConversionRate)
                    If ID > 0 Then
                        conversionExists = True
                    End If
                End If
            End If
        End If
        Return conversionExists
    End Function
End Class
