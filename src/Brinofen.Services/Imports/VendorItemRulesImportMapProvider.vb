Imports Brinofen.BusinessObjects

''' <summary>Vendor item rules file: VendorCode, VendorItemCode, StoreNumber or Zone (one of the two), Excluded, StartDate, EndDate.</summary>
Public Class VendorItemRulesImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' There are seven zero-based columns. A row normally gives either StoreNumber or Zone, but
    ''' both columns always exist and either may be blank.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("VendorItemCode", 1)
        mapping.Add("StoreNumber", 2)
        mapping.Add("Zone", 3)
        mapping.Add("Excluded", 4)
        mapping.Add("StartDate", 5)
        mapping.Add("EndDate", 6)
    End Sub

    ''' <summary>
    ''' The mapping is an identity mapping; each field feeds the record property of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("VendorItemCode", "VendorItemCode")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("Zone", "Zone")
        mapping.Add("Excluded", "Excluded")
        mapping.Add("StartDate", "StartDate")
        mapping.Add("EndDate", "EndDate")
    End Sub

    ''' <summary>
    ''' The codes are strings, Excluded is Boolean and the rule period is a pair of DateTime values.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<VendorItemRules MapsTo=""VendorItemRules"" NodeType=""Element"" ElementType=""Complex"" DataType=""VendorItemRulesImport"">")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Excluded MapsTo=""Excluded"" NodeType=""Element"" ElementType=""Simple"" DataType=""Boolean"" />")
            .Append("   <StartDate MapsTo=""StartDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <EndDate MapsTo=""EndDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("</VendorItemRules>")
        End With
        ' LoadXml replaces the whole content of the passed document.
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New VendorItemRulesImport(VendorItemRulesImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim record As New VendorItemRulesImport(dictionary)
        ' The vendor, store and zone are resolved before the record is returned, and the import
        ' provider relies on EntityID to choose between a store rule and a zone rule.
        PopulateRecordInternals(record)
        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim record As VendorItemRulesImport = DirectCast(importRecord, VendorItemRulesImport)
        ' The vendor is looked up on every row. An unknown code leaves VendorID unchanged.
        Dim vendor As Vendor = VendorService.GetVendorByVendorCode(record.VendorCode)
        If vendor IsNot Nothing Then record.VendorID = vendor.VendorID
        ' A blank store number leaves EntityID unchanged. A non-blank one always overwrites it
        ' with the lookup result, even a non-positive one.
        If Not String.IsNullOrEmpty(record.StoreNumber) Then record.EntityID = EntityService.GetEntityIDByStoreNumber(record.StoreNumber)
        ' Both the store and the zone are resolved when both are given. The import provider then
        ' uses the store rule whenever EntityID is positive.
        If Not String.IsNullOrEmpty(record.Zone) Then
            Dim zone As Zone = ZoneService.GetZoneByName(record.Zone)
            ' An unknown zone name leaves ZoneID unchanged.
            If zone IsNot Nothing Then record.ZoneID = zone.ZoneId
        End If
    End Sub
End Class
