''' <summary>
''' Describes how transfer import rows map onto TransactionTransferImport records, for a delimited
''' source and for XML. The column-position map and the field-path map share the same twelve keys,
''' from TransferRecordCode to LineItemUnitCost, so a key's column and its target path can be looked
''' up together. The XML map describes a Transfers element whose LineItems child holds the six
''' line-item fields. Records come from CreateRecord when there is a dictionary of values, and from
''' CreateEmptyRecord otherwise.
''' </summary>
Public Class TransfersImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Clearing first means a reused dictionary ends up with exactly these twelve entries, and Add
    ''' does not throw on a key that is already there. Positions are zero-based, so the seventh
    ''' delimited column (index 6) is the item ID.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("TransferRecordCode", 0)
        mapping.Add("FromStoreNumber", 1)
        mapping.Add("ToStoreNumber", 2)
        mapping.Add("TransferDate", 3)
        mapping.Add("ReceivedDate", 4)
        mapping.Add("Comment", 5)
        mapping.Add("LineItemItemID", 6)
        mapping.Add("LineItemTransferQty", 7)
        mapping.Add("LineItemBoxQty", 8)
        mapping.Add("LineItemInnerQty", 9)
        mapping.Add("LineItemInventoryUnitQty", 10)
        mapping.Add("LineItemUnitCost", 11)

    End Sub

    ''' <summary>
    ''' Header fields keep their own names, while line-item keys become dotted paths under LineItem,
    ''' e.g. LineItemBoxQty maps to LineItem.BoxQty.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("TransferRecordCode", "TransferRecordCode")
        mapping.Add("FromStoreNumber", "FromStoreNumber")
        mapping.Add("ToStoreNumber", "ToStoreNumber")
        mapping.Add("TransferDate", "TransferDate")
        mapping.Add("ReceivedDate", "ReceivedDate")
        mapping.Add("Comment", "Comment")
        mapping.Add("LineItemItemID", "LineItem.ItemID")
        mapping.Add("LineItemTransferQty", "LineItem.TransferQty")
        mapping.Add("LineItemBoxQty", "LineItem.BoxQty")
        mapping.Add("LineItemInnerQty", "LineItem.InnerQty")
        mapping.Add("LineItemInventoryUnitQty", "LineItem.InventoryUnitQty")
        mapping.Add("LineItemUnitCost", "LineItem.UnitCost")
    End Sub

    ''' <summary>
    ''' Only the line-item fields appear here, each one's MapsTo naming its property on
    ''' TransactionTransferDetailImport.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Transfers MapsTo=""Transfers"" NodeType=""Element"" ElementType=""Complex"" DataType=""TransactionTransferImport"">")
            .Append("   <LineItems MapsTo=""LineItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""TransactionTransferDetailImport"">")
            .Append("       <LineItemItemID MapsTo=""ItemID"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("       <LineItemTransferQty MapsTo=""TransferQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("       <LineItemBoxQty MapsTo=""BoxQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("       <LineItemInnerQty MapsTo=""InnerQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("       <LineItemInventoryUnitQty MapsTo=""InventoryUnitQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("       <LineItemUnitCost MapsTo=""UnitCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </LineItems>")
            .Append("</Transfers>")
        End With
        ' LoadXml replaces the caller's document contents in place, and it throws an XmlException
        ' if the markup built above is malformed.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' The record is built from TransactionTransferImport.Empty.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New Brinofen.BusinessObjects.TransactionTransferImport(Brinofen.BusinessObjects.TransactionTransferImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Return New Brinofen.BusinessObjects.TransactionTransferImport(dictionary)
    End Function
End Class
