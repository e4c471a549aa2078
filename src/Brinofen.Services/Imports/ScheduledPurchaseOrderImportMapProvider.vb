Imports Brinofen.BusinessObjects

''' <summary>Scheduled purchase order file: StoreNumber, VendorCode, OrderDate, DeliveryDate.</summary>
Public Class ScheduledPurchaseOrderImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' These are zero-based column positions: store number first and delivery date last.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("VendorCode", 1)
        mapping.Add("OrderDate", 2)
        mapping.Add("DeliveryDate", 3)
    End Sub

    ''' <summary>
    ''' The mapping is an identity mapping; each field feeds the record property with the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("OrderDate", "OrderDate")
        mapping.Add("DeliveryDate", "DeliveryDate")
    End Sub

    ''' <summary>
    ''' The store and the vendor arrive as strings (StoreNumber and VendorCode), not as IDs.
    ''' PopulateRecordInternals turns them into IDs after parsing.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<ScheduledPurchaseOrder MapsTo=""ScheduledPurchaseOrder"" NodeType=""Element"" ElementType=""Complex"" DataType=""ScheduledPurchaseOrderImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <OrderDate MapsTo=""OrderDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DeliveryDate MapsTo=""DeliveryDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("</ScheduledPurchaseOrder>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New ScheduledPurchaseOrderImport(ScheduledPurchaseOrderImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New ScheduledPurchaseOrderImport(dictionary)
        ' The codes are resolved to IDs as soon as the record is built, so the validator and the
        ' import provider work with EntityID and VendorID.
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As ScheduledPurchaseOrderImport = DirectCast(importRecord, ScheduledPurchaseOrderImport)
        ' EntityID is always overwritten with the lookup result.
        ' ScheduledPurchaseOrderImportValidator treats a value of zero or less as an unknown
        ' store.
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        Dim vendor As Vendor = VendorService.GetVendorByVendorCode(record.VendorCode)
        ' An unknown vendor code leaves VendorID as it was, which the validator reports when the
        ' value is not positive.
        If vendor IsNot Nothing Then record.VendorID = vendor.VendorID
    End Sub
End Class
