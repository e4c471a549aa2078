' Turns XML stock transfers into TransactionTransferImport records with line items. The XML
' mapping declares the header elements plus an Items/Item list, which the parser delivers under
' the MultiItemList and LineItems keys. CreateRecord copies the line values from those keys into
' detail lines, then PopulateRecordInternals fills in the ids and quantities. It resolves store
' numbers to entity ids and item codes to item ids at the source store. It converts box, inner and
' inventory quantities into one inventory-unit total, and fills in a missing unit cost from the
' cost repository. Int64.MinValue marks an entity or item that could not be resolved.
Imports Brinofen.BusinessObjects
Imports System.Xml
Imports System.Text
Imports Brinofen.Common
Imports Brinofen.Inventory.Data.Interfaces

Public Class TransfersImportMapProvider
    Inherits ImportMapBaseProvider

#Region "Class Variables"
    ''' <summary>
    ''' Cached repository used to fill in missing line costs.
    ''' </summary>
    Private _entityItemCostRepository As IEntityItemCostRepository
#End Region

#Region "Properties"

    Public ReadOnly Property EntityItemCostRepository() As IEntityItemCostRepository
        Get
            If _entityItemCostRepository Is Nothing Then
                ' Resolved on first access only; later reads return the same instance.
                _entityItemCostRepository = IoC.Resolve(Of IEntityItemCostRepository)()

            End If
            Return _entityItemCostRepository
        End Get
    End Property

#End Region

    Public Overrides Function CreateEmptyRecord() As IImportable

        ' Starts from TransactionTransferImport.Empty with no line items and no lookups.
        Return New BusinessObjects.TransactionTransferImport(TransactionTransferImport.Empty)

    End Function
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable

        Dim record As New TransactionTransferImport(dictionary)

        ' The key exists only when the source had an Items element; without it the record keeps an
        ' empty LineItems list.
        If dictionary.Contains("MultiItemList") Then
            Dim multiItemCollection As List(Of Dictionary(Of String, Object)) = dictionary("MultiItemList")

            If multiItemCollection.Count > 0 Then

                ' Only the first entry of the list is read, so lines in any later entries are not
                ' copied.
                Dim itemCollection As Dictionary(Of String, Object) = multiItemCollection(0)

                If itemCollection.ContainsKey("LineItems") Then

                    ' Each dictionary is one Item element. A key that is absent leaves that
                    ' property at the value a new TransactionTransferDetailImport starts with.
                    For Each itemCode As Dictionary(Of String, Object) In CType(itemCollection("LineItems"), List(Of Dictionary(Of String, Object)))

                        Dim line As New TransactionTransferDetailImport

                        If itemCode.ContainsKey("ItemCode") Then
                            ' Values arrive as Object and are converted on assignment; a value
                            ' that cannot convert to the property's type throws
                            ' InvalidCastException.
                            line.ItemCode = itemCode("ItemCode")
                        End If
                        If itemCode.ContainsKey("BoxQty") Then
                            line.BoxQty = itemCode("BoxQty")
                        End If
                        If itemCode.ContainsKey("InnerQty") Then
                            line.InnerQty = itemCode("InnerQty")
                        End If
                        If itemCode.ContainsKey("InventoryUnitQty") Then
                            line.InventoryUnitQty = itemCode("InventoryUnitQty")
                        End If
                        If itemCode.ContainsKey("UnitCost") Then
                            line.UnitCost = itemCode("UnitCost")
                        End If

                        record.LineItems.Add(line)

                    Next

                End If
            End If

        End If


        ' Runs after all lines are added, because it numbers and resolves each line.
        PopulateRecordInternals(record)

        Return record
    End Function

    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        With DirectCast(importRecord, TransactionTransferImport)

            ' With an empty FromStoreNumber, FromEntityID keeps its existing value.
            If Not String.IsNullOrEmpty(.FromStoreNumber) Then

                ' look up entityID from the storeNumber
                .FromEntityID = EntityService.GetEntityIDByStoreNumber(.FromStoreNumber)

                ' A store lookup returning 0 is normalised to Int64.MinValue, the same
                ' "unresolved" marker used for item ids.
                If .FromEntityID = 0 Then
                    .FromEntityID = Int64.MinValue

                End If
            End If

            If Not String.IsNullOrEmpty(.ToStoreNumber) Then

                ' look up entityID from the storeNumber
                .ToEntityID = EntityService.GetEntityIDByStoreNumber(.ToStoreNumber)

                ' Same normalisation for the destination store.
                If .ToEntityID = 0 Then
                    .ToEntityID = Int64.MinValue

                End If
            End If

            ' RecordNumber is 1-based in list order. It is assigned before any lookup, so
            ' unresolved lines are numbered too; for three lines the numbers are 1, 2 and 3.
            Dim lineCount As Integer = 1
            For Each line As TransactionTransferDetailImport In .LineItems
                line.RecordNumber = lineCount
                lineCount += 1
                If Not String.IsNullOrEmpty(line.ItemCode) Then

                    ' look up itemID
                    Dim foundItem As Item = ItemService.GetByItemCode_Reader(line.ItemCode, Nothing)

                    If Not IsNothing(foundItem) Then

                        Dim itemID As Int64 = foundItem.ItemID

                        Dim foundEntityItem As EntityItem = EntityItemService.GetByEntityIDItemID_Reader(.FromEntityID, itemID, Nothing)

                        If Not IsNothing(foundEntityItem) Then
                            line.ItemID = foundEntityItem.ItemID
                        Else
                            line.ItemID = Int64.MinValue
                        End If
                    Else
                        line.ItemID = Int64.MinValue
                    End If


                End If
                ' Conversion runs only for resolved items. A line with an empty ItemCode is
                ' skipped here only if its ItemID already holds MinValue.
                If Not line.ItemID = Int64.MinValue Then
                    '  assume this is stocktake/transfer line and convert units to inventoryUnit
                    line.TransferQty = 0
                    Dim lineEntityItem As EntityItem = EntityItemService.GetByEntityIDItemID_Reader(.FromEntityID, line.ItemID, Nothing)
                    If line.BoxQty > 0 Then


                        ' An unset StocktakeUnit1ID becomes 0 through GetValueOrDefault. If no
                        ' unit is found, the unit name stays empty and is still passed to
                        ' ConvertQuantity.
                        Dim sourceUnit As UnitOfMeasure = UnitOfMeasureService.GetByUnitOfMeasureId(lineEntityItem.StocktakeUnit1ID.GetValueOrDefault)
                        Dim sourceUnitName As String = String.Empty
                        If Not sourceUnit Is Nothing Then
                            sourceUnitName = sourceUnit.UomName
                        End If
                        line.TransferUnit1 = sourceUnitName
                        line.TransferQty += UnitService.ConvertQuantity(sourceUnitName, lineEntityItem.InventoryUnit, line.BoxQty, Nothing)
                    End If

                    If line.InnerQty > 0 Then

                        ' Inner quantities use the second stocktake unit, and the unit name is
                        ' recorded in TransferUnit2.
                        Dim sourceUnit As UnitOfMeasure = UnitOfMeasureService.GetByUnitOfMeasureId(lineEntityItem.StocktakeUnit2ID)
                        Dim sourceUnitName As String = String.Empty
                        If Not sourceUnit Is Nothing Then
                            sourceUnitName = sourceUnit.UomName
                        End If
                        line.TransferUnit2 = sourceUnitName
                        line.TransferQty += UnitService.ConvertQuantity(sourceUnitName, lineEntityItem.InventoryUnit, line.InnerQty, Nothing)
                    End If

                    If line.InventoryUnitQty > 0 Then

                        ' Already in the inventory unit, so it is added without conversion.
                        line.TransferUnit3 = lineEntityItem.InventoryUnit
                        line.TransferQty += line.InventoryUnitQty

                    End If

                End If


                ' Cost is fetched only when none was supplied (Int64.MinValue) and the item
                ' resolved. It is priced at the source entity as of TransferDate.
                If line.UnitCost = Int64.MinValue AndAlso Not line.ItemID = Int64.MinValue Then
                    line.UnitCost = EntityItemCostRepository.GetCostByDate(.FromEntityID, line.ItemID, .TransferDate)
                End If

            Next
        End With

    End Sub


    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)

        Dim xml As StringBuilder = New StringBuilder

        With xml
            ' Header fields are simple elements. Items maps to MultiItemList and Item maps to
            ' LineItems, the exact keys CreateRecord reads. The padding between tags is whitespace
            ' outside elements, which LoadXml accepts.
            .Append("<Transfer MapsTo=""Transfer"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of TransactionTransferImport)"">                   ")
            .Append("  <FromStoreNumber MapsTo=""FromStoreNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("  <ToStoreNumber MapsTo=""ToStoreNumber"" NodeType=""Element""  ElementType=""Simple"" DataType=""String""/>         ")
            .Append("  <TransferDate MapsTo=""TransferDate"" NodeType=""Element""  ElementType=""Simple"" DataType=""Date""/>           ")
            .Append("  <ReceivedDate MapsTo=""ReceivedDate"" NodeType=""Element""  ElementType=""Simple"" DataType=""Date""/>           ")
            .Append("  <Comment MapsTo=""Comment"" NodeType=""Element""  ElementType=""Simple"" DataType=""String""/>         ")

            .Append("   <Items MapsTo=""MultiItemList"" NodeType=""Element"" ElementType=""Complex"" DataType=""N/A"">")
            .Append("       <Item MapsTo=""LineItems"" NodeType=""Element"" ElementType=""Complex"" DataType=""TransactionTransferDetailImportList"">      ")
            .Append("           <ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>        ")
            .Append("           <BoxQty MapsTo=""BoxQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>             ")
            .Append("           <InnerQty MapsTo=""InnerQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>             ")
            .Append("           <InventoryUnitQty MapsTo=""InventoryUnitQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""String""/>            ")
            .Append("           <UnitCost MapsTo=""UnitCost"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal""/>         ")
            .Append("       </Item>                                                                                                  ")
            .Append("   </Items>")
            .Append("</Transfer>                                                                                                         ")
        End With

        ' Replaces the passed document's content with this mapping.
        mapping.LoadXml(xml.ToString)

    End Sub

End Class
