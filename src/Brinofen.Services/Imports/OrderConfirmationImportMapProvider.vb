Imports Brinofen.BusinessObjects

''' <summary>Order confirmation file, one confirmed line a line: PurchaseOrderNumber, ItemCode, ConfirmedQuantity.</summary>
Public Class OrderConfirmationImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Zero-based columns. For example, "1001,ITM9,10" gives PurchaseOrderNumber 1001, ItemCode
    ''' "ITM9" and ConfirmedQuantity 10. The dictionary is cleared first, so only these three keys
    ''' remain.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("ConfirmedQuantity", 2)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name, with the same keys as the position
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", "PurchaseOrderNumber")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("ConfirmedQuantity", "ConfirmedQuantity")
    End Sub

    ''' <summary>
    ''' An OrderConfirmation complex element whose DataType names the record class.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<OrderConfirmation MapsTo=""OrderConfirmation"" NodeType=""Element"" ElementType=""Complex"" DataType=""OrderConfirmationImport"">")
            ' The order number is typed Long, matching the numeric key the detail lookup is given.
            .Append("   <PurchaseOrderNumber MapsTo=""PurchaseOrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            ' Quantity is typed Double, so fractional confirmed quantities can be read.
            .Append("   <ConfirmedQuantity MapsTo=""ConfirmedQuantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("</OrderConfirmation>")
        End With
        ' Replaces the passed document's content with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' An empty record from the Empty instance, without the lookups.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New OrderConfirmationImport(OrderConfirmationImport.Empty)
    End Function

    ''' <summary>
    ''' Item and order line IDs are resolved before the record is returned, so the provider can go
    ''' straight to the order line.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New OrderConfirmationImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As OrderConfirmationImport = DirectCast(importRecord, OrderConfirmationImport)
        ' The item ID is resolved first because the order line lookup needs it.
        record.ItemID = ItemService.GetItemIDByItemCode(record.ItemCode)
        ' Finds the order line by purchase order number, resolved item ID and raw item code. The
        ' import provider later loads and changes that line.
        record.TransactionSupplyOrderDetailID = TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(record.PurchaseOrderNumber, record.ItemID, record.ItemCode)
    End Sub
End Class
