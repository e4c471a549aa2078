' Maps sales-item cost import rows onto EntitySalesItemCostImport records. The position map ties
' each named field to its column index in a row. The action-item map names each field after
' itself. The XML map describes an EntitySalesItemCost list element with one child element per
' field. CreateRecord builds a record from a field dictionary and then runs
' PopulateRecordInternals, which uses the service layer to turn the text codes (item code, store
' number, zone name, cost type) into IDs and an enum. CreateEmptyRecord builds a record from
' EntitySalesItemCostImport.Empty and does not run these lookups.
Imports Brinofen.BusinessObjects

Public Class EntitySalesItemCostImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As Brinofen.BusinessObjects.IImportable
        ' PopulateRecordInternals must run after the dictionary has filled the text fields,
        ' because each of its lookups reads one of them.
        Dim importRecord = New EntitySalesItemCostImport(dictionary)
        Me.PopulateRecordInternals(importRecord)
        Return importRecord
    End Function

    Public Overrides Sub InitialisePositionMapping(mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        ' Clearing first lets the same dictionary be reused, since Add throws on a key left over
        ' from an earlier call.
        mapping.Clear()
        ' Indexes are zero-based column positions: the first column feeds Zone and the sixth feeds
        ' CostType.
        mapping.Add("Zone", 0)
        mapping.Add("StoreNumber", 1)
        mapping.Add("CostDate", 2)
        mapping.Add("ItemCode", 3)
        mapping.Add("SalesCost", 4)
        mapping.Add("CostType", 5)
    End Sub

    Public Overrides Sub InitialiseActionItemMapping(mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("Zone", "Zone")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("CostDate", "CostDate")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("SalesCost", "SalesCost")
        mapping.Add("CostType", "CostType")
    End Sub

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim sb = New System.Text.StringBuilder

        With sb
            .Append("   <EntitySalesItemCost MapsTo=""EntitySalesItemCost"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of EntitySalesItemCostImport)"">")
            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CostDate MapsTo=""CostDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SalesCost MapsTo=""SalesCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <CostType MapsTo=""CostType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   </EntitySalesItemCost>")
        End With

        ' LoadXml replaces whatever the passed document held with this single-root fragment; the
        ' leading spaces in each string become whitespace between elements.
        mapping.LoadXml(sb.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As Brinofen.BusinessObjects.IImportable
        Return New EntitySalesItemCostImport(EntitySalesItemCostImport.Empty)
    End Function

    Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)
        With DirectCast(importRecord, EntitySalesItemCostImport)
            'should we even get a SalesItem
            If Not String.IsNullOrEmpty(.ItemCode) Then
                Dim salesItem = SalesItemService.GetBySalesItemCodeOptimized(.ItemCode, Nothing)
                If salesItem IsNot Nothing Then
                    .SalesItemID = salesItem.SalesItemID
                End If
            End If

            'should we even get an EntityID
            If Not String.IsNullOrEmpty(.StoreNumber) Then
                ' Unlike the item and zone lookups, this result is assigned without a Nothing
                ' check, so EntityID takes whatever the service returns for the store number.
                .EntityID = EntityService.GetEntityIDByStoreNumber(.StoreNumber)
            End If

            'should we even get a ZoneID
            If Not String.IsNullOrEmpty(.Zone) Then
                Dim zone = ZoneService.GetZoneByName(.Zone)
                If zone IsNot Nothing Then
                    .ZoneID = zone.ZoneId
                End If
            End If

            If String.IsNullOrEmpty(.CostType) Then
                .CostTypeEnum = EntitySalesItemCostType.Unknown
            Else
                ' LCase makes the match case-insensitive, so "Paper" and "PACKAGE" both become
                ' Packaging; a non-empty value that matches no case leaves CostTypeEnum unchanged.
                Select Case LCase(.CostType)
                    Case "food"
                        .CostTypeEnum = EntitySalesItemCostType.Food
                    Case "paper", "package"
                        .CostTypeEnum = EntitySalesItemCostType.Packaging
                End Select
            End If
        End With
    End Sub
End Class
