Imports Brinofen.BusinessObjects

''' <summary>Receipt advice file, one received line a line: PurchaseOrderNumber, ItemCode, ReceivedQuantity, ReceivedPrice, LotNumber.</summary>
Public Class ReceiptAdviceImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Zero-based column for each field. For example, in "1001,AB9,4,2.50,L7" PurchaseOrderNumber
    ''' is column 0 and LotNumber is column 4. Clearing first avoids the duplicate key exception
    ''' from Dictionary.Add if this is called again.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", 0)
        mapping.Add("ItemCode", 1)
        mapping.Add("ReceivedQuantity", 2)
        mapping.Add("ReceivedPrice", 3)
        mapping.Add("LotNumber", 4)
    End Sub

    ''' <summary>
    ''' Maps each field to the record property of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("PurchaseOrderNumber", "PurchaseOrderNumber")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("ReceivedQuantity", "ReceivedQuantity")
        mapping.Add("ReceivedPrice", "ReceivedPrice")
        mapping.Add("LotNumber", "LotNumber")
    End Sub

    ''' <summary>
    ''' Declares the conversion type for each field: PurchaseOrderNumber as Long, ReceivedQuantity
    ''' as Double and ReceivedPrice as Decimal. LoadXml replaces the document's content.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ReceiptAdvice MapsTo=""ReceiptAdvice"" NodeType=""Element"" ElementType=""Complex"" DataType=""ReceiptAdviceImport"">")
            .Append("   <PurchaseOrderNumber MapsTo=""PurchaseOrderNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""Long"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ReceivedQuantity MapsTo=""ReceivedQuantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("   <ReceivedPrice MapsTo=""ReceivedPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <LotNumber MapsTo=""LotNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</ReceiptAdvice>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' Builds a record from ReceiptAdviceImport.Empty without resolving any IDs.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ReceiptAdviceImport(ReceiptAdviceImport.Empty)
    End Function

    ''' <summary>
    ''' The IDs are resolved at creation time, so the validator checks
    ''' TransactionSupplyOrderDetailID instead of repeating the lookups.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New ReceiptAdviceImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Resolves the item code to an ItemID first, because the order line lookup needs that ID.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As ReceiptAdviceImport = DirectCast(importRecord, ReceiptAdviceImport)
        record.ItemID = ItemService.GetItemIDByItemCode(record.ItemCode)
        ' The purchase order number goes in the first argument of the same lookup the purchase
        ' order import calls with an order ID. A result of zero or less is what the validator
        ' reports as the item not being on the order.
        record.TransactionSupplyOrderDetailID = TransactionSupplyOrderDetailService.GetBySupplyOrderIDAndItem(record.PurchaseOrderNumber, record.ItemID, record.ItemCode)
    End Sub
End Class
