Imports Brinofen.BusinessObjects

''' <summary>
''' Validates one ShippingConfirmationImport by recording each problem in its ValidationErrors list;
''' Validate returns False if any check fails.
''' </summary>
Public Class ShippingConfirmationImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Validates the import
    ''' </summary>
    ''' <param name="target">The target object to validate</param>
    ''' <returns>A boolean value describing if the validation was successful.</returns>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        ' Every check runs even after one fails, so all errors for the record are collected in one
        ' pass; only the final result is combined here.
        Dim returnValue = True

        ' make sure we can cast this target object to the type that we want
        Dim import = CType(target, ShippingConfirmationImport)
        ' This is Nothing when no order matches. In auto-create mode with PurchaseOrderNumber 0 it
        ' is fetched but never read.
        Dim supplyOrder = TransactionSupplyOrderService.GetSupplyOrder(import.PurchaseOrderNumber, Nothing)

        Dim vendorEntity = VendorEntityService.GetVendorEntityByVendorIdEntityId(import.VendorID, import.EntityID, Nothing)

        'If AutoCreateMissingOrder is set to True and PurchaseOrderNumber is 0  we will ignore validation for 'OrderDoesNotExist', 'OrderWasReceived' and 'StoreThatCreatedTheOrderDoesNotMatch' 
        If (import.AutoCreateMissingOrder = True AndAlso import.PurchaseOrderNumber = 0) Then
            'If invoice number already exist in Transaction sales order table then add a validation error
            If Me.InvoiceNumberExists(import) Then returnValue = False

            'Check Item list has at least one item with a vendor entity item
            If Me.ItemListHasValidItems(import) = False Then
                returnValue = False
            End If
        Else
            'Validate Existing Order Cases 
            If Me.OrderDoesNotExist(import, supplyOrder) Then
                returnValue = False
            Else
                ' Reached only when supplyOrder is not Nothing; both checks on this line and the
                ' next dereference it.
                If Me.OrderWasReceived(import, supplyOrder) Then returnValue = False
                If Me.StoreThatCreatedTheOrderDoesNotMatchTheStoreOnTheImport(import, supplyOrder) Then returnValue = False
            End If
        End If

        'Item list has duplicate items provided
        If Me.ItemListHasDuplicateItems(import) Then returnValue = False

        ' ElseIf is required because the setup check reads vendorEntity.OrderItemCode and would
        ' fail when vendorEntity is Nothing.
        If Me.VendorEntityDoesNotExist(import, vendorEntity) Then
            returnValue = False
        ElseIf Me.VendorEntityNotSetupToUseVendorCode(import, vendorEntity) Then
            returnValue = False
        End If

        'Verify that Delivery Date and Time are either both provided or both not provided if a ValidateDeliveryDateAndTime is set
        If Me.CheckFieldDirective("SHIPPINGDETAILS", "ValidateDeliveryDateAndTime") Then
            If Me.DeliveryDateWasProvidedButDeliveryTimeWasNot(import) Then
                returnValue = False
            ElseIf Me.DeliveryTimeWasProvidedButDeliveryDateWasNot(import) Then
                returnValue = False
            End If
        End If
        ' False means at least one error was added to import.ValidationErrors.
        Return returnValue
    End Function

    ''' <summary>
    ''' Checks to see if the order does not exist in the system.
    '''  Adds an error if it does not exist.
    ''' </summary>
    ''' <param name="import">The current import that has the purchase order number on it.</param>
    ''' <param name="supplyOrder">The supply order that matches the purchase order number on the record.</param>
    ''' <returns>A boolean flag stating whether the order does not exist.</returns>
    Private Function OrderDoesNotExist(ByVal import As ShippingConfirmationImport, ByVal supplyOrder As TransactionSupplyOrder) As Boolean
        If supplyOrder Is Nothing Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid Purchase Order Number", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Checks to see if the order listed on the import has already been received.
    ''' </summary>
    ''' <param name="import">The import object to check against.</param>
    ''' <param name="supplyOrder">The supply order object on the system that was referenced on the import.</param>
    ''' <returns>A boolean flag stating whether this order has already been received by the system.</returns>
    Private Function OrderWasReceived(ByVal import As ShippingConfirmationImport, ByVal supplyOrder As TransactionSupplyOrder) As Boolean
        ' Only the exact status "Invoiced" counts as received. Any other status is allowed
        ' through.
        If supplyOrder.sStatus = "Invoiced" Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Order already received", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    Private Function StoreThatCreatedTheOrderDoesNotMatchTheStoreOnTheImport(ByVal import As ShippingConfirmationImport, ByVal supplyOrder As TransactionSupplyOrder) As Boolean
        ' Entity names are looked up only on a mismatch, so a matching store costs no extra
        ' lookups.
        If supplyOrder.EntityID <> import.EntityID Then
            ' get the entity that created the order and the entity entered on the import.
            Dim orderEntity = EntityService.GetEntityByEntityID(supplyOrder.EntityID, True)
            Dim importEntity = EntityService.GetEntityByEntityID(import.EntityID, True)
            ' as soon as the entities do not match add a new error message and return true.
            Dim entityMismatchMessage = String.Format("The store that placed the order ({0}) is not the store on the imported confirmation ({1}).", orderEntity.Entity, importEntity.Entity)
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, entityMismatchMessage))
            Return True
        Else
            Return False
        End If
    End Function

    Private Function VendorEntityDoesNotExist(ByVal import As ShippingConfirmationImport, ByVal vendorEntity As VendorEntity) As Boolean
        If vendorEntity Is Nothing Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Vendor Entity relationship does not exist.", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    Private Function VendorEntityNotSetupToUseVendorCode(ByVal import As ShippingConfirmationImport, ByVal vendorEntity As VendorEntity) As Boolean
        ' Only the exact, case-sensitive value "ItemCode" is rejected. Any other value, including
        ' empty, passes.
        If vendorEntity.OrderItemCode = "ItemCode" Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: To use this import the store should be setup to use VendorCode", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    'Check whether Delivery Time is provided and if it is then delivery date is also provided
    Private Function DeliveryTimeWasProvidedButDeliveryDateWasNot(ByVal import As ShippingConfirmationImport) As Boolean
        ' And evaluates both operands, so RawDeliveryTime and RawDeliveryDate must both be
        ' non-Nothing here or Length throws.
        If import.RawDeliveryTime.Length > 0 And import.RawDeliveryDate.Length = 0 Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Delivery Time was provided but Delivery Date was not", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    'Check whether Delivery Date is provided and if it is then delivery time is also provided
    Private Function DeliveryDateWasProvidedButDeliveryTimeWasNot(ByVal import As ShippingConfirmationImport) As Boolean
        ' Same precondition as the time check: both raw strings must be non-Nothing.
        If import.RawDeliveryDate.Length > 0 And import.RawDeliveryTime.Length = 0 Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Delivery Date was provided but Delivery Time was not", import.RecordNumber)))
            Return True
        End If
        Return False
    End Function

    'Check Invoice id already exist in the Transaction Sales Order table 
    Private Function InvoiceNumberExists(ByVal import As ShippingConfirmationImport) As Boolean
        ' Uniqueness is scoped to the vendor, so the same invoice number under another VendorID
        ' passes.
        If TransactionSalesOrderService.CheckSalesOrderInvoiceNumberExist(import.VendorID, import.InvoiceNumber) Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invoice Number {1} provided already exists.", import.RecordNumber, import.InvoiceNumber)))
            Return True
        End If
        Return False
    End Function

    'Check ItemList has atleast one item with a vendor entity item
    Private Function ItemListHasValidItems(ByVal import As ShippingConfirmationImport) As Boolean
        Dim itemResults = import.MultiItemList
        ' One item with a VendorentityItemID is enough, and the others may lack it. An empty list
        ' fails and adds the error.
        If itemResults.Exists(Function(x) x.VendorentityItemID.HasValue) Then
            Return True
        End If
        import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The order with Invoice Number {1}. does not have any valid items on it.", import.RecordNumber, import.InvoiceNumber)))
        Return False
    End Function

    'Check ItemList for duplicate Item Code
    Private Function ItemListHasDuplicateItems(ByVal import As ShippingConfirmationImport) As Boolean
        Dim itemList = import.MultiItemList
        ' Groups use the default equality of VendorItemCode. For example, codes A, B, A, A give
        ' one header error plus one "Item Code A was duplicated" line, however often A repeats.
        Dim duplicateItems = itemList.GroupBy(Function(s) s.VendorItemCode) _
                                     .Where(Function(g) g.Count() > 1) _
                                     .Select(Function(g) g.Key)
        ' Materialised once so the query is not run again for the count and the loop.
        Dim listOfduplicateItems = duplicateItems.ToList()
        If listOfduplicateItems.Count > 0 Then
            import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: The import Record contains duplicate items", import.RecordNumber)))
            For Each item In listOfduplicateItems
                import.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Item Code {0} was duplicated", item)))
            Next
            Return True
        End If
        Return False
    End Function
End Class
