Imports Brinofen.BusinessObjects

''' <summary>Vendor item rules file: VendorCode, VendorItemCode, StoreNumber, MinOrderQty, MaxOrderQty, RestrictedOrder.</summary>
Public Class VendorItemRulesImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("VendorItemCode", 1)
        mapping.Add("StoreNumber", 2)
        mapping.Add("MinOrderQty", 3)
        mapping.Add("MaxOrderQty", 4)
        mapping.Add("RestrictedOrder", 5)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("MinOrderQty", "MinOrderQty")
        mapping.Add("MaxOrderQty", "MaxOrderQty")
        mapping.Add("RestrictedOrder", "RestrictedOrder")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<VendorItemRules MapsTo=""VendorItemRules"" NodeType=""Element"" ElementType=""Complex"" DataType=""VendorItemRulesImport"">")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <MinOrderQty MapsTo=""MinOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <MaxOrderQty MapsTo=""MaxOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <RestrictedOrder MapsTo=""RestrictedOrder"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("</VendorItemRules>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New VendorItemRulesImport(VendorItemRulesImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New VendorItemRulesImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As VendorItemRulesImport = DirectCast(importRecord, VendorItemRulesImport)
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        Dim vendor As Vendor = VendorService.GetVendorByVendorCode(record.VendorCode)
        If vendor Is Nothing Then Return
        record.VendorID = vendor.VendorID
        Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(record.VendorID, record.EntityID, record.VendorItemCode, Nothing)
        If vendorEntityItem IsNot Nothing Then record.VendorEntityItemID = vendorEntityItem.VendorEntityItemID
    End Sub
End Class
