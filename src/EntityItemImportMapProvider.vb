' Maps a flat imported record of store-level item settings onto an EntityItemImport and resolves
' its text codes into database IDs. The base provider is given three views of the same 38 fields:
' a column position for delimited input, a name-to-property map, and an XML template describing
' each element's data type. CreateRecord builds a record from a field dictionary and then runs
' PopulateRecordInternals, which looks up each supplied code or name through the service classes
' and writes back the matching ID. The lookups run in a fixed order because the forecast check
' near the end needs the EntityID resolved from the store number first.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text
Imports System.Linq.Enumerable

''' <summary>
''' Import map for EntityItemImport records; the three mapping methods must list the same field
''' names, so a new field has to be added to each of them.
''' </summary>
Public Class EntityItemImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Returns a record that already has its IDs resolved, since PopulateRecordInternals runs
    ''' before the record is handed back.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As IDictionary) As IImportable
        Dim record As New EntityItemImport(dictionary)
        PopulateRecordInternals(record)
        Return record
    End Function

    ''' <summary>
    ''' Assigns each field its zero-based column, from Zone at 0 to UptQuantity at 37, so a
    ''' 38-column row is expected; for example, the third column (index 2) is read as ItemCode.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        ' Clearing first lets the dictionary be refilled on a later call, since Dictionary.Add
        ' throws on a key that is already present.
        mapping.Clear()
        mapping.Add("Zone", 0)
        mapping.Add("StoreNumber", 1)
        mapping.Add("ItemCode", 2)
        mapping.Add("Status", 3)
        mapping.Add("DefaultCost", 4)
        mapping.Add("OrderCategory", 5)
        mapping.Add("Transferable", 6)
        mapping.Add("Waste", 7)
        mapping.Add("EasyOrderItem", 8)
        mapping.Add("PerformStockCount", 9)
        mapping.Add("CountFrequencySpot", 10)
        mapping.Add("CountFrequencyDaily", 11)
        mapping.Add("CountFrequencyWeekly", 12)
        mapping.Add("CountFrequencyPeriod", 13)
        mapping.Add("CountFrequencyMonthly", 14)
        mapping.Add("StockTakeOuter", 15)
        mapping.Add("StockTakeInner", 16)
        mapping.Add("ReportingUnit", 17)
        mapping.Add("MinLevel", 18)
        mapping.Add("MaxLevel", 19)
        mapping.Add("ReorderLevel", 20)
        mapping.Add("ForecastSimilarToItemCode", 21)
        mapping.Add("IntroductionDate", 22)
        mapping.Add("DiscontinueDate", 23)
        mapping.Add("DefaultVendorCode", 24)
        mapping.Add("ReceiveUnit", 25)
        mapping.Add("UseDefaultCountFrequencySpot", 26)
        mapping.Add("UseDefaultCountFrequencyDaily", 27)
        mapping.Add("UseDefaultCountFrequencyWeekly", 28)
        mapping.Add("UseDefaultCountFrequencyPeriod", 29)
        mapping.Add("UseDefaultCountFrequencyMonthly", 30)
        mapping.Add("StockTakeUnit4", 31)
        mapping.Add("InventoryUnitCost", 32)
        mapping.Add("Sampling", 33)
        mapping.Add("SafetyStockValue", 34)
        mapping.Add("SafetyStockType", 35)
        mapping.Add("YieldCorrectionFactor", 36)
        mapping.Add("UptQuantity", 37)

    End Sub

    ''' <summary>
    ''' Every entry maps a field name to the identically named record property, so input names and
    ''' property names must match exactly.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))

        mapping.Clear()
        mapping.Add("Zone", "Zone")
        mapping.Add("StoreNumber", "StoreNumber")
        mapping.Add("ItemCode", "ItemCode")
        mapping.Add("Status", "Status")
        mapping.Add("DefaultCost", "DefaultCost")
        mapping.Add("OrderCategory", "OrderCategory")
        mapping.Add("Transferable", "Transferable")
        mapping.Add("Waste", "Waste")
        mapping.Add("EasyOrderItem", "EasyOrderItem")
        mapping.Add("PerformStockCount", "PerformStockCount")
        mapping.Add("CountFrequencySpot", "CountFrequencySpot")
        mapping.Add("CountFrequencyDaily", "CountFrequencyDaily")
        mapping.Add("CountFrequencyWeekly", "CountFrequencyWeekly")
        mapping.Add("CountFrequencyPeriod", "CountFrequencyPeriod")
        mapping.Add("CountFrequencyMonthly", "CountFrequencyMonthly")
        mapping.Add("StockTakeOuter", "StockTakeOuter")
        mapping.Add("StockTakeInner", "StockTakeInner")
        mapping.Add("ReportingUnit", "ReportingUnit")
        mapping.Add("MinLevel", "MinLevel")
        mapping.Add("MaxLevel", "MaxLevel")
        mapping.Add("ReorderLevel", "ReorderLevel")
        mapping.Add("ForecastSimilarToItemCode", "ForecastSimilarToItemCode")
        mapping.Add("IntroductionDate", "IntroductionDate")
        mapping.Add("DiscontinueDate", "DiscontinueDate")
        mapping.Add("DefaultVendorCode", "DefaultVendorCode")
        mapping.Add("ReceiveUnit", "ReceiveUnit")
        mapping.Add("UseDefaultCountFrequencySpot", "UseDefaultCountFrequencySpot")
        mapping.Add("UseDefaultCountFrequencyDaily", "UseDefaultCountFrequencyDaily")
        mapping.Add("UseDefaultCountFrequencyWeekly", "UseDefaultCountFrequencyWeekly")
        mapping.Add("UseDefaultCountFrequencyPeriod", "UseDefaultCountFrequencyPeriod")
        mapping.Add("UseDefaultCountFrequencyMonthly", "UseDefaultCountFrequencyMonthly")
        mapping.Add("StockTakeUnit4", "StockTakeUnit4")
        mapping.Add("InventoryUnitCost", "InventoryUnitCost")
        mapping.Add("Sampling", "Sampling")
        mapping.Add("SafetyStockValue", "SafetyStockValue")
        mapping.Add("SafetyStockType", "SafetyStockType")
        mapping.Add("YieldCorrectionFactor", "YieldCorrectionFactor")
        mapping.Add("UptQuantity", "UptQuantity")

    End Sub

    ''' <summary>
    ''' Builds the XML template for a list of EntityItemImport records: one Complex root element
    ''' with one Simple child per field, each naming its target property and its type.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As XmlDocument)

        Dim sb As New StringBuilder
        With sb
            ' Costs and stock levels are typed Decimal, SafetyStockValue, YieldCorrectionFactor
            ' and UptQuantity are Double, the two dates are DateTime, and all other fields,
            ' including yes/no flags such as Transferable, are String.
            .Append("   <EntityItem MapsTo=""EntityItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of EntityItemImport)"">")


            .Append("   <Zone MapsTo=""Zone"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StoreNumber MapsTo=""StoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Status MapsTo=""Status"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <DefaultCost MapsTo=""DefaultCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <OrderCategory MapsTo=""OrderCategory"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Transferable MapsTo=""Transferable"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Waste MapsTo=""Waste"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <EasyOrderItem MapsTo=""EasyOrderItem"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PerformStockCount MapsTo=""PerformStockCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CountFrequencySpot MapsTo=""CountFrequencySpot"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CountFrequencyDaily MapsTo=""CountFrequencyDaily"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CountFrequencyWeekly MapsTo=""CountFrequencyWeekly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CountFrequencyPeriod MapsTo=""CountFrequencyPeriod"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <CountFrequencyMonthly MapsTo=""CountFrequencyMonthly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StockTakeOuter MapsTo=""StockTakeOuter"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StockTakeInner MapsTo=""StockTakeInner"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ReportingUnit MapsTo=""ReportingUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <MinLevel MapsTo=""MinLevel"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <MaxLevel MapsTo=""MaxLevel"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <ReorderLevel MapsTo=""ReorderLevel"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <ForecastSimilarToItemCode MapsTo=""ForecastSimilarToItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <IntroductionDate MapsTo=""IntroductionDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DiscontinueDate MapsTo=""DiscontinueDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("   <DefaultVendorCode MapsTo=""DefaultVendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ReceiveUnit MapsTo=""ReceiveUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UseDefaultCountFrequencySpot MapsTo=""UseDefaultCountFrequencySpot"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UseDefaultCountFrequencyDaily MapsTo=""UseDefaultCountFrequencyDaily"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UseDefaultCountFrequencyWeekly MapsTo=""UseDefaultCountFrequencyWeekly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UseDefaultCountFrequencyPeriod MapsTo=""UseDefaultCountFrequencyPeriod"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <UseDefaultCountFrequencyMonthly MapsTo=""UseDefaultCountFrequencyMonthly"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <StockTakeUnit4 MapsTo=""StockTakeUnit4"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <InventoryUnitCost MapsTo=""InventoryUnitCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("   <Sampling MapsTo=""Sampling"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <SafetyStockValue MapsTo=""SafetyStockValue"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("   <SafetyStockType MapsTo=""SafetyStockType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <YieldCorrectionFactor MapsTo=""YieldCorrectionFactor"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("   <UptQuantity MapsTo=""UptQuantity"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")

            .Append("   </EntityItem>")
        End With

        ' LoadXml replaces whatever the passed document held, so the caller's XmlDocument ends up
        ' with only this template.
        mapping.LoadXml(sb.ToString)

    End Sub

    ''' <summary>
    ''' Unlike CreateRecord, this skips PopulateRecordInternals, so no ID lookups run for an empty
    ''' record.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        Return New EntityItemImport(EntityItemImport.Empty)
    End Function

    ''' <summary>
    ''' Fills in the ID fields for each code or name the record carries. A blank code skips its
    ''' lookup, and a lookup that returns Nothing leaves the ID field as it was, so unresolved codes
    ''' show up as missing IDs rather than errors.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(importRecord As IImportable)
        ' CType throws InvalidCastException if a record of another IImportable type is passed in.
        Dim eii As EntityItemImport = CType(importRecord, EntityItemImport)

        ' EntityID must be resolved before the forecast block further down, which reads it to
        ' decide whether to query the store's own item.
        If Not String.IsNullOrEmpty(eii.StoreNumber) Then
            eii.EntityID = EntityService.GetEntityIDByStoreNumber(eii.StoreNumber)
        End If

        Dim zone As BusinessObjects.Zone
        ' The same item variable is reused for the forecast lookup, so after that block it no
        ' longer holds the record's own item.
        Dim item As BusinessObjects.Item
        Dim uom As BusinessObjects.UnitOfMeasure

        If Not String.IsNullOrEmpty(eii.Zone) Then
            zone = ZoneService.GetZoneByName(eii.Zone)
            If Not zone Is Nothing Then
                eii.ZoneID = zone.ZoneId
            End If
        End If

        If Not String.IsNullOrEmpty(eii.ItemCode) Then
            ' InventoryUnit is copied from the matched item here, so the imported row cannot set
            ' it directly.
            item = ItemService.GetByItemCode_Reader(eii.ItemCode, Nothing)
            If Not item Is Nothing Then
                eii.ItemID = item.ItemID
                eii.InventoryUnit = item.InventoryUnit
            End If
        End If

        'OrderCategory
        If Not String.IsNullOrEmpty(eii.OrderCategory) Then
            Dim orderCat As BusinessObjects.OrderCategory
            orderCat = OrderCategoryService.GetOrderCategoryByOrderCategory(eii.OrderCategory)
            If Not orderCat Is Nothing Then
                eii.OrderCategoryID = orderCat.OrderCategoryID
            End If
        End If

        'Unit of Measure's
        If Not String.IsNullOrEmpty(eii.StockTakeOuter) Then
            ' The same uom variable serves all four unit lookups; each result is checked and
            ' stored before the next lookup overwrites it.
            uom = UnitOfMeasureService.GetByUomName(eii.StockTakeOuter, Nothing)
            If Not uom Is Nothing Then
                eii.StockTakeOuterID = uom.UnitOfMeasureID
            End If
        End If

        If Not String.IsNullOrEmpty(eii.StockTakeInner) Then
            uom = UnitOfMeasureService.GetByUomName(eii.StockTakeInner, Nothing)
            If Not uom Is Nothing Then
                eii.StockTakeInnerID = uom.UnitOfMeasureID
            End If
        End If

        If Not String.IsNullOrEmpty(eii.StockTakeUnit4) Then
            uom = UnitOfMeasureService.GetByUomName(eii.StockTakeUnit4, Nothing)
            If Not uom Is Nothing Then
                eii.StockTakeUnit4ID = uom.UnitOfMeasureID
            End If
        End If

        If Not String.IsNullOrEmpty(eii.ReportingUnit) Then
            uom = UnitOfMeasureService.GetByUomName(eii.ReportingUnit, Nothing)
            If Not uom Is Nothing Then
                eii.ReportingUnitID = uom.UnitOfMeasureID
            End If
        End If

        'ForecastSimilarToItemCode
        If Not String.IsNullOrEmpty(eii.ForecastSimilarToItemCode) Then
            ' ForecastSimilarToItemID is set whenever the code matches an item, whether or not the
            ' active flag ends up being set.
            item = ItemService.GetByItemCode_Reader(eii.ForecastSimilarToItemCode, Nothing)
            If Not item Is Nothing Then
                eii.ForecastSimilarToItemID = item.ItemID

                'VSTS [26761] - added EntityItemService.GetByEntityIDItemID call
                If eii.EntityID.HasValue AndAlso eii.EntityID.Value <> CLng(0) Then
                    ' 1 user runs forecasting for 1 store at a time
                    ' store the result in forecastSimilarToItemCodeActive to reduce the number of trips to the database
                    Dim p As EntityItem = EntityItemService.GetByEntityIDItemID_Reader(eii.EntityID.Value, item.ItemID, Nothing)
                    ' When the store has no row for the similar item, or the row exists but is not
                    ' in use, ForecastSimilarToItemCodeActive is not touched and keeps the value
                    ' it already had.
                    If Not p Is Nothing AndAlso p.InUse Then
                        eii.ForecastSimilarToItemCodeActive = True
                    End If
                Else
                    ' default to true so that we won't check the database every time
                    eii.ForecastSimilarToItemCodeActive = True
                End If
            End If
        End If

        ' DefaultVendorCode is matched against the vendor's name, not against a separate code
        ' field.
        If Not String.IsNullOrEmpty(eii.DefaultVendorCode) Then
            Dim vendor As BusinessObjects.Vendor
            vendor = VendorService.GetVendorByName(eii.DefaultVendorCode)
            If Not vendor Is Nothing Then
                eii.DefaultVendorID = vendor.VendorID
            End If
        End If

        ' Any DiscontinueDate later than this threshold is reset to New DateTime, the default
        ' DateTime value, so a far-future date is treated as unset.
        Dim tempDate As New DateTime(2079, 6, 6)
        If eii.DiscontinueDate > tempDate Then
            eii.DiscontinueDate = New DateTime
        End If

        'ReceiveUnit
        If Not String.IsNullOrEmpty(eii.ReceiveUnit) Then
            ' The receive unit is resolved by name in the same way as the stock-take and reporting
            ' units above.
            uom = UnitOfMeasureService.GetByUomName(eii.ReceiveUnit, Nothing)
            If Not uom Is Nothing Then
                eii.ReceiveUnitID = uom.UnitOfMeasureID
            End If
        End If

        ' This clears only the local variable; the caller's record keeps every ID written above.
        eii = Nothing

    End Sub
End Class
