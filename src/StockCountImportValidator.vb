' Checks a resolved stock count import record before it is imported. Each problem adds one error
' event to the record's ValidationErrors, and the method returns False if any check failed. All
' checks run, so a single pass reports every problem: the store, the count type, an existing count
' at the same time, and each item's ID and units.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Public Class StockCountImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(target As IValidatable) As Boolean
        Dim result As Boolean = True

        Dim sc As StockCountImport = DirectCast(target, StockCountImport)

        ' Catches the Int64.MinValue the map provider sets for an unknown store number.
        If Not EntityService.CheckEntityIdExists(sc.EntityID) Then
            result = False
            sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid Store ", sc.RecordNumber, sc.StoreNumber)))
        End If

        If Not [Enum].IsDefined(GetType(CountType), sc.StockCountType) Then
            result = False
            sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid stock count type", sc.RecordNumber, sc.StockCountType)))
        End If

        Dim countID As Int64 = -1
        Dim employeeName As String = ""

        ' countID starts at -1; any other value after this call is taken to mean a count already
        ' exists for this entity at this exact apply time.
        TransactionStockCountLocationService.TransactionStockCountLocation_CheckExists(sc.EntityID, sc.StockCountApplyDateTime, countID, employeeName, Nothing)

        If Not countID = -1 Then
            result = False
            sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import record #{0}: Count already exists for this exact date and time - merge required.", sc.RecordNumber)))
        End If

        For Each sci As StockCountItemImport In sc.StockCountItems

            With sci

                ' Int64.MinValue marks an item code with no match; any other ID, including 0, is
                ' looked up directly.
                If .ItemID = Long.MinValue Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid item code {1}", sc.RecordNumber, .ItemCode)))
                ElseIf ItemService.GetByItemID_Reader(.ItemID, Nothing) Is Nothing Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid item {1}", sc.RecordNumber, .ItemID)))
                End If

                ' For a Double, Nothing is 0, so a unit is required only when its quantity is
                ' non-zero. And evaluates both sides, so the unit lookup still runs for a zero
                ' quantity.
                If .BoxQty <> Nothing And UnitOfMeasureService.CheckUnitOfMeasureExists(.BoxUnit) = False Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid box unit {1}", sc.RecordNumber, .BoxUnit)))
                End If
                If .InnerQty <> Nothing And UnitOfMeasureService.CheckUnitOfMeasureExists(.InnerUnit) = False Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid inner unit {1}", sc.RecordNumber, .InnerUnit)))
                End If
                If .Unit4Qty <> Nothing And UnitOfMeasureService.CheckUnitOfMeasureExists(.Unit4Unit) = False Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid unit 4 unit {1}", sc.RecordNumber, .Unit4Unit)))
                End If
                ' The inventory unit is checked on every item, whatever its quantities.
                If UnitOfMeasureService.CheckUnitOfMeasureExists(.InventoryUnit) = False Then
                    result = False
                    sc.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid inventory unit {1}", sc.RecordNumber, .InventoryUnit)))
                End If
            End With

        Next

        Return result

    End Function


End Class
