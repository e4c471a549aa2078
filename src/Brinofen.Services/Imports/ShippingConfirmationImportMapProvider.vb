Imports Brinofen.BusinessObjects

''' <summary>Shipping confirmation: PurchaseOrderNumber, VendorID, EntityID, InvoiceNumber, RawDeliveryDate, RawDeliveryTime, AutoCreateMissingOrder, then (XML) the shipped items' VendorItemCode.</summary>
Public Class ShippingConfirmationImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' There are seven flat columns. The shipped items have no position here; they arrive only
    ''' through the MultiItemList element of the XML mapping.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", 0)
        mapping.Add("VendorID", 1)
        mapping.Add("EntityID", 2)
        mapping.Add("InvoiceNumber", 3)
        mapping.Add("RawDeliveryDate", 4)
        mapping.Add("RawDeliveryTime", 5)
        mapping.Add("AutoCreateMissingOrder", 6)
    End Sub

    ''' <summary>
    ''' The mapping is an identity mapping over the seven header fields; the item list is not part
    ''' of it.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", "PurchaseOrderNumber")
        mapping.Add("VendorID", "VendorID")
        mapping.Add("EntityID", "EntityID")
        mapping.Add("InvoiceNumber", "InvoiceNumber")
        mapping.Add("RawDeliveryDate", "RawDeliveryDate")
        mapping.Add("RawDeliveryTime", "RawDeliveryTime")
        mapping.Add("AutoCreateMissingOrder", "AutoCreateMissingOrder")
    End Sub

    ''' <summary>
    ''' PurchaseOrderNumber, VendorID and EntityID are typed as Long, while the delivery date and
    ''' time stay as raw strings and are not parsed to DateTime here.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ShippingConfirmation MapsTo=""ShippingConfirmation"" NodeType=""Element"" ElementType=""Complex"" DataType=""ShippingConfirmationImport"">")
            .Append("   <PurchaseOrderNumber MapsTo=""PurchaseOrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <VendorID MapsTo=""VendorID"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <EntityID MapsTo=""EntityID"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <InvoiceNumber MapsTo=""InvoiceNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <RawDeliveryDate MapsTo=""RawDeliveryDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <RawDeliveryTime MapsTo=""RawDeliveryTime"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <AutoCreateMissingOrder MapsTo=""AutoCreateMissingOrder"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            ' MultiItemList is a complex element typed as a list of
            ' ShippingConfirmationImportItem. Each item carries only VendorItemCode, which
            ' PopulateRecordInternals resolves to VendorEntityItemID.
            .Append("   <MultiItemList MapsTo=""MultiItemList"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of ShippingConfirmationImportItem)"">")
            .Append("      <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </MultiItemList>")
            .Append("</ShippingConfirmation>")
        End With
        ' LoadXml replaces the whole content of the passed document.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ShippingConfirmationImport(ShippingConfirmationImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New ShippingConfirmationImport(dictionary)
        ' The header IDs and the item IDs are filled in before the record is handed back.
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' The header is resolved first because the item lookups need both VendorID and EntityID.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As ShippingConfirmationImport = DirectCast(importRecord, ShippingConfirmationImport)
        ' A purchase order number of zero or less skips the order lookup, so EntityID and VendorID
        ' stay exactly as they came from the file.
        If record.PurchaseOrderNumber > 0 Then
            Dim order As TransactionSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(record.PurchaseOrderNumber)
            If order IsNot Nothing Then
                ' A positive EntityID from the file wins; the order's entity is used only to fill
                ' a missing one.
                If record.EntityID <= 0 Then record.EntityID = order.EntityID
                ' VB's If operator evaluates only the chosen branch, so the vendor is looked up by
                ' the order's vendor code only when the file gave no positive VendorID.
                Dim vendor As Vendor = If(record.VendorID > 0, Nothing, VendorService.GetVendorByVendorCode(order.sVendor_cd))
                If vendor IsNot Nothing Then record.VendorID = vendor.VendorID
            End If
        End If
        ' This loop runs even when no order was found, using whatever header IDs the record holds
        ' at that point.
        For Each item As ShippingConfirmationImportItem In record.MultiItemList
            ' Items are matched by vendor, store and vendor item code. An item with no match keeps
            ' its existing VendorEntityItemID.
            Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(record.VendorID, record.EntityID, item.VendorItemCode, Nothing)
            If vendorEntityItem IsNot Nothing Then item.VendorEntityItemID = vendorEntityItem.VendorEntityItemID
        Next
    End Sub
End Class
