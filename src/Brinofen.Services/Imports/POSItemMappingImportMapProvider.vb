Imports Brinofen.BusinessObjects

''' <summary>POS item mapping file: StoreNumber, PollCode (the POS's item code), ItemCode (the sales item).</summary>
Public Class POSItemMappingImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Zero-based columns. For example, "0012,1234,BURGER" gives StoreNumber "0012", the POS's code
    ''' "1234" and the sales item code "BURGER". The dictionary is cleared first, so only these
    ''' three keys remain.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("StoreNumber", 0)
        mapping.Add("PollCode", 1)
        mapping.Add("ItemCode", 2)
    End Sub

    ''' <summary>
    ''' Each field maps to the record property of the same name, with keys matching the position
    ''' mapping.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("PollCode", "PollCode")
        mapping.Add("ItemCode", "ItemCode")
    End Sub

    ''' <summary>
    ''' A POSItemMapping complex element whose DataType names the record class, with three string
    ''' children.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<POSItemMapping MapsTo=""POSItemMapping"" NodeType=""Element"" ElementType=""Complex"" DataType=""POSItemMappingImport"">")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PollCode MapsTo=""PollCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</POSItemMapping>")
        End With
        ' Replaces the passed document's content with this layout.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    ''' <summary>
    ''' An empty record from the Empty instance, without the lookups.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New POSItemMappingImport(POSItemMappingImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New POSItemMappingImport(dictionary)
        ' The store, POS and sales item IDs are resolved before the record is returned.
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As POSItemMappingImport = DirectCast(importRecord, POSItemMappingImport)
        ' The entity is resolved first because the POS lookup below is made by entity ID.
        record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        Dim pollPos As PollPos = PollPOSService.GetPollPOSByEntityID(record.EntityID, Nothing)
        ' With no POS found for the store, PollPOSID is left as it was.
        If pollPos IsNot Nothing Then record.PollPOSID = pollPos.PollPOSID
        ' The sales item is looked up by the file's item code, independently of the store. When
        ' none matches, SalesItemID is left as it was.
        Dim salesItem As SalesItem = SalesItemService.GetBySalesItemCode(record.ItemCode, Nothing)
        If salesItem IsNot Nothing Then record.SalesItemID = salesItem.SalesItemID
    End Sub
End Class
