' Supplies the import framework with the mapping and lookups for stock count records.
' InitialiseXmlMapping describes the expected XML: a StockCount element with store, apply time,
' count type and operator attributes, holding StockCountItem elements with item code, per-unit
' quantities and count location. CreateRecord builds a StockCountImport from parsed values, then
' resolves names and codes to database IDs, first on the header and then on each item. Where a
' lookup fails it leaves Int64.MinValue so validation can report it. Only XML mapping is offered;
' position mapping throws.
Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Brinofen.Configuration
Imports System.Text
Imports System.Xml

Public Class StockCountImportMapProvider
    Inherits ImportMapBaseProvider

    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New StockCountImport(StockCountImport.Empty)
    End Function

    Public Overrides Function CreateRecord(dictionary As System.Collections.IDictionary) As IImportable
        Dim result As New StockCountImport(dictionary)
        ' Resolution happens when the record is created, so every record handed on already carries
        ' IDs and not only the imported text.
        Me.PopulateRecordInternals(result)
        Return result
    End Function

    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)

        Dim sb As New StringBuilder

        With sb
            ' MapsTo names the record property each node fills, NodeType says whether the value
            ' comes from an attribute or a child element, and DataType sets the conversion.
            ' StockCountItem is nested inside StockCount so items belong to their count; the
            ' fragments are joined without separators into one XML string.
            .Append("   <StockCount MapsTo=""StockCount"" NodeType=""Element"" ElementType=""Complex"" DataType=""StockCountImport"">")
            .Append("      <StoreNumber MapsTo=""StoreNumber"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("      <StockCountApplyDateTime MapsTo=""StockCountApplyDateTime"" NodeType=""Attribute"" DataType=""DateTime"" />")
            .Append("      <StockCountType MapsTo=""StockCountType"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("      <OperatorName MapsTo=""OperatorName"" NodeType=""Attribute"" DataType=""String"" />")
            .Append("         <StockCountItem MapsTo=""StockCountItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""StockCountItemImport"">")
            .Append("            <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("            <BoxQty MapsTo=""BoxQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("            <InnerQty MapsTo=""InnerQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("            <Unit4Qty MapsTo=""Unit4Qty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("            <InventoryUnitQty MapsTo=""InventoryUnitQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("            <ItemCountLocation MapsTo=""ItemCountLocation"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("         </StockCountItem>")
            .Append("   </StockCount>")
        End With
        mapping.LoadXml(sb.ToString())


    End Sub

    Public Overrides Sub InitialisePositionMapping(mapping As Dictionary(Of String, Integer))
        Throw New MxException("Position mapping not available")
    End Sub

    Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)

        Dim importSC As StockCountImport = CType(importRecord, StockCountImport)

        If Not String.IsNullOrEmpty(importSC.StoreNumber) Then
            Dim ID As Int64 = EntityService.GetEntityIDByStoreNumber(importSC.StoreNumber)
            ' A store number with no matching entity maps to Int64.MinValue rather than 0; an
            ' empty store number leaves EntityID untouched.
            importSC.EntityID = If(ID = 0, Int64.MinValue, ID)
        End If


        If Not String.IsNullOrEmpty(importSC.ClerkName) Then
            Dim user As BusinessUser = UserService.GetByUserName(importSC.ClerkName)
            ' An unknown user name gives Int64.MinValue; a missing name becomes an empty string,
            ' and an empty name leaves ClerkID as it was.
            importSC.ClerkID = If(user Is Nothing, Int64.MinValue, user.UserID)
        ElseIf importSC.ClerkName Is Nothing Then
            importSC.ClerkName = ""
        End If

        ' Enum.IsDefined with a string matches enum member names exactly, so only a correctly
        ' spelled type name sets StockCountTypeID; any other text leaves the ID as it was.
        If Not String.IsNullOrEmpty(importSC.StockCountType) AndAlso [Enum].IsDefined(GetType(CountType), importSC.StockCountType) Then
            importSC.StockCountTypeID = CInt([Enum].Parse(GetType(CountType), importSC.StockCountType))
        End If

        ' Must run after EntityID is set, because item locations are looked up by entity.
        Me.PopulateDetailInternals(importRecord)

    End Sub

    Private Sub PopulateDetailInternals(importRecord As Brinofen.BusinessObjects.IImportable)

        Dim importSC As StockCountImport = CType(importRecord, StockCountImport)

        If Not importSC.StockCountItems Is Nothing Then
            For Each detail As StockCountItemImport In importSC.StockCountItems
                With detail
                    ' An item ID is looked up from its code only when it is not already set, with
                    ' both 0 and Int64.MinValue treated as unset.
                    If .ItemID = Int64.MinValue Or .ItemID = 0 Then
                        If Not String.IsNullOrEmpty(.ItemCode) Then .ItemID = ItemService.GetItemIDByItemCode(.ItemCode)
                    End If
                    ' Locations are resolved only for a known entity. A blank location falls back
                    ' to the entity's location of type "SystemDefault", and a location that is not
                    ' found gives Int64.MinValue.
                    If Not (importSC.EntityID = Int64.MinValue) Then
                        Dim el As EntityLocation

                        If String.IsNullOrEmpty(.ItemCountLocation) Then
                            el = EntityLocationService.ListByEntity(importSC.EntityID).Find(Function(x) x.LocationType = "SystemDefault")
                        Else
                            el = EntityLocationService.GetByEntityLocation(importSC.EntityID, detail.ItemCountLocation, Nothing)
                        End If

                        .EntityLocationID = If(el Is Nothing, Int64.MinValue, el.EntityLocationID)
                    End If

                    ' Missing unit names become empty strings, so later unit checks and inserts
                    ' receive text rather than Nothing.
                    If .InnerUnit Is Nothing Then .InnerUnit = ""
                    If .BoxUnit Is Nothing Then .BoxUnit = ""
                    If .Unit4Unit Is Nothing Then .Unit4Unit = ""

                End With
            Next

        End If

    End Sub

End Class
