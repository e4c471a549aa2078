Imports Brinofen.BusinessObjects

''' <summary>Purchase order file, one order line a line: StoreNumber, VendorCode, DeliveryDate, VendorItemCode, Quantity (in the purchase unit).</summary>
Public Class PurchaseOrderImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Maps each field to its zero-based column in a delimited line. For example, in
    ''' "12,V01,2024-01-05,AB9,3" the StoreNumber is column 0 and the Quantity is column 4. The
    ''' dictionary is cleared first because Dictionary.Add throws on a key that is already present,
    ''' so calling this twice would otherwise fail.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("VendorCode", 1)
        mapping.Add("DeliveryDate", 2)
        mapping.Add("VendorItemCode", 3)
        mapping.Add("Quantity", 4)
    End Sub

    ''' <summary>
    ''' Each field name maps to the record property of the same name, so renaming a property means
    ''' changing both sides of this map.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("DeliveryDate", "DeliveryDate")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("Quantity", "Quantity")
    End Sub

    ''' <summary>
    ''' Builds the XML layout, with one Simple element per field and the type to convert it to:
    ''' DeliveryDate as DateTime and Quantity as Double. LoadXml replaces whatever the passed
    ''' document held.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<PurchaseOrder MapsTo=""PurchaseOrder"" NodeType=""Element"" ElementType=""Complex"" DataType=""PurchaseOrderImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <DeliveryDate MapsTo=""DeliveryDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Quantity MapsTo=""Quantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("</PurchaseOrder>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a record from PurchaseOrderImport.Empty, with none of the lookups that CreateRecord
    ''' performs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New PurchaseOrderImport(PurchaseOrderImport.Empty)
    End Function

    ''' <summary>
    ''' The IDs are resolved as soon as the record is built, so the validator can check the numeric
    ''' IDs instead of the codes.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New PurchaseOrderImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Resolves the store, vendor and vendor item codes to IDs. The vendor item lookup needs both
    ''' the vendor ID and the store's EntityID, so it runs only after both have been looked up.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As PurchaseOrderImport = DirectCast(importRecord, PurchaseOrderImport)
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        Dim vendor As Vendor = VendorService.GetVendorByVendorCode(record.VendorCode)
        ' An unknown vendor stops the method here, so neither VendorID nor VendorEntityItemID is
        ' assigned by it. The validator then reports the vendor as missing and skips the vendor
        ' item check.
        If vendor Is Nothing Then Return
        record.VendorID = vendor.VendorID
        Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(record.VendorID, record.EntityID, record.VendorItemCode, Nothing)
        ' The ID is assigned only when the vendor item is set up at this store. Otherwise the
        ' record keeps its value, and the validator reports any value of zero or less.
        If vendorEntityItem IsNot Nothing Then record.VendorEntityItemID = vendorEntityItem.VendorEntityItemID
    End Sub
End Class
