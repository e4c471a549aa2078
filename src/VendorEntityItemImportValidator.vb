' Validates a vendor-entity-item import record before the provider applies it, filling in derived
' values on the record along the way. Validate resolves the purchase unit name, optionally taken
' from the item, to PurchaseUnitID, checks that this unit and the stock-take inner unit convert to
' the inventory unit, checks that the vendor item exists and, for deletes, that the target row
' exists, then sets the UpdateEntityItem flags from field directives. Every check runs and adds
' its own error, so one record can report several problems, and the result is False if any failed.
' CheckCreateUOMConversion can insert a conversion as a side effect when the {AddUOMMapping}
' directive is set.
Imports Brinofen.BusinessObjects

Public Class VendorEntityItemImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Besides validating, this changes the record: PurchaseUnit, PurchaseUnitID and the four
    ''' UpdateEntityItem flags set here are what the provider later reads, including
    ''' PurchaseUnitID.Value.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean

        Dim isValid As Boolean = True
        Dim importRec As VendorEntityItemImport = CType(target, VendorEntityItemImport)

        ' populate the purchase unit from the item if it is absent in the import file
        If String.IsNullOrEmpty(importRec.PurchaseUnit) AndAlso CheckFieldDirective("PurchaseUnit", "{UpdateFromItem}") Then
            ' Only an empty purchase unit is filled from the item; if the item is not found, the
            ' missing-unit error below is raised.
            Dim item As Item = ItemService.GetByItemCode_Reader(importRec.ItemCode, Nothing)
            If item IsNot Nothing Then
                importRec.PurchaseUnit = item.PurchaseUnit
            End If
        End If
        If String.IsNullOrEmpty(importRec.PurchaseUnit) Then
            isValid = False
            importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Missing PurchaseUnit", importRec.RecordNumber)))
        Else
            Dim um As UnitOfMeasure = UnitOfMeasureService.GetByUomName(importRec.PurchaseUnit, Nothing)
            If um IsNot Nothing Then
                importRec.PurchaseUnitID = um.UnitOfMeasureID
            End If
            ' Tested after the lookup, so an unknown unit name leaves the ID empty and fails here.
            If Not importRec.PurchaseUnitID.HasValue Then
                isValid = False
                importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: PurchaseUnit '{1}' does not exist", importRec.RecordNumber, importRec.PurchaseUnit)))
            ElseIf Not CheckCreateUOMConversion("PurchaseUnit", importRec.PurchaseUnit, importRec.InventoryUnit) Then
                isValid = False
                importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: PurchaseUnit '{1}' conversion to inventory unit '{2}' does not exist", importRec.RecordNumber, importRec.PurchaseUnit, importRec.InventoryUnit)))
            End If
        End If

        ' Checked for every record, including one with no stock-take inner unit.
        If Not CheckCreateUOMConversion("StockTakeInner", importRec.StockTakeInner, importRec.InventoryUnit) Then
            isValid = False
            importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: StockTakeInner '{1}' conversion to inventory unit '{2}' does not exist", importRec.RecordNumber, importRec.StockTakeInner, importRec.InventoryUnit)))
        End If

        'check if VendorItem exists with vendor ID, Vendor Product Code.  If not, fail record.
        If VendorItemService.ListByVendorIDVendorCode(importRec.VendorID.Value, importRec.VendorItemCode) Is Nothing Then
            isValid = False
            importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Vendor ID {1}, Vendor Item Code {2} does not exist in Vendor Item", importRec.RecordNumber, importRec.VendorCode, importRec.VendorItemCode)))
        End If

        If importRec.Operation = "D" Then
            'check if VendorEntityItem exists with Vendor, Entity and Vendor Item Code.  If not, fail record.
            Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(importRec.VendorID.Value, importRec.EntityID.Value, importRec.VendorItemCode, Nothing)
            If vendorEntityItem Is Nothing Then
                isValid = False
                Dim locale As String
                ' The message names the store number when one is given, otherwise the zone.
                If String.IsNullOrEmpty(importRec.StoreNumber) Then
                    locale = "Zone: " & importRec.Zone
                Else
                    locale = "StoreNumber: " & importRec.StoreNumber
                End If
                importRec.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: VendorEntityItem for VendorCode: {1}; {2}; ItemCode: {3}; VendorItemCode: {4} cannot be deleted as it does not exist.", importRec.RecordNumber, importRec.VendorCode, locale, importRec.ItemCode, importRec.VendorItemCode)))
            End If
        End If

        'set these after we check for their delete directive
        importRec.UpdateEntityItemPerformStockCount = CheckFieldDirective("PerformStockCount", "{UpdateEntityItem}")
        importRec.UpdateEntityItemPurchaseUnit = CheckFieldDirective("PurchaseUnit", "{UpdateEntityItem}")
        importRec.UpdateEntityItemStockTakeInner = CheckFieldDirective("StockTakeInner", "{UpdateEntityItem}")
        ' For now, this is being treated as its own directive ... we can simplify things down the road by combining it with UpdateEntityItemPurchaseUnit
        importRec.UpdateEntityItemReportingUnitForFirstVendorEntityItem = CheckFieldDirective("PurchaseUnit", "{DefaultToReportingUnit}")

        Return isValid
    End Function

    ''' <summary>
    ''' Returns True when the conversion already exists. Otherwise, and only with the
    ''' {AddUOMMapping} directive on the named field, it looks up a conversion row for the two units
    ''' and inserts a unit with that row's from unit, to unit and rate, returning True only when the
    ''' insert reports a positive result.
    ''' </summary>
    Public Function CheckCreateUOMConversion(ByVal directiveName As String, ByVal unitFrom As String, ByVal unitTo As String) As Boolean
        Dim conversionStatus As Boolean = False

        If UnitService.CheckConversionValid(unitFrom, unitTo) Then
            conversionStatus = True
        Else
            'if AddUOMMapping is set, and the opposite conversion exists, then insert mapping
            If CheckFieldDirective(directiveName, "{AddUOMMapping}") Then
                Dim uomc As UOMConversion = UnitService.ListByFromUnitAndToUnit(unitFrom, unitTo, Nothing)
                If uomc IsNot Nothing Then
                    If UnitService.InsertUnit(uomc.sFromUnit_cd, uomc.sToUnit_cd, uomc.fConversionRate) > 0 Then
                        conversionStatus = True
                    End If
                End If
            End If
        End If

        Return conversionStatus
    End Function

End Class
