' Imports per-store item settings from entity-item records. Import casts each record, then targets
' either its one entity or every entity linked to its zone. For each entity it loads or creates
' the entity item, copies the record's fields onto it, inserts or updates it, and writes a
' process-log line and an audit entry. Stores whose UPT quantity or safety stock came from the
' import are gathered in two instance lists while records are processed. RunPostImport must run
' after the last record so those stores are added to two zones looked up by name. Count-frequency
' flags are kept as bits in Long masks.
Option Explicit On
Option Strict On
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports RENVATEC.Utilities
Imports Brinofen.Inventory.Services.Interfaces

Public Class EntityItemImportProvider
    Inherits ImportProviderBase

#Region "Constants"

    ''' <summary>
    ''' Zone names looked up in RunPostImport; if no zone has this exact name, the stores collected
    ''' for it are not added anywhere.
    ''' </summary>
    Private Const _BlankSafetyStockZoneName As String = "Blank Safety Stock"
    Private Const _ImportUptZoneName As String = "Import UPT Quantity"

#End Region

#Region "Fields"
    ''' <summary>
    ''' Its AuditID goes into every AuditDataImport written during Import, so it must be set before
    ''' the first record is imported.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController
    ''' <summary>
    ''' Store IDs filled during Import and read by RunPostImport; the Exists checks keep each ID at
    ''' most once, and nothing here clears the lists, so they accumulate over all records handled by
    ''' this instance.
    ''' </summary>
    Private _storesToAddToBlankSafetyStock As New List(Of Long)
    Private _storesToAddToImportUpt As New List(Of Long)
    Private _salesItemInventoryItemQuantityService As ISalesItemInventoryItemQuantityService = Nothing
#End Region

#Region "Ctor"
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub
#End Region

#Region "Properties"
    Private ReadOnly Property SalesItemInventoryItemQuantityService As ISalesItemInventoryItemQuantityService
        Get
            If _salesItemInventoryItemQuantityService Is Nothing Then
                ' Resolved on first use only, so an import that never changes an existing yield
                ' correction factor never resolves the service.
                _salesItemInventoryItemQuantityService = IoC.Resolve(Of ISalesItemInventoryItemQuantityService)()
            End If

            Return _salesItemInventoryItemQuantityService
        End Get
    End Property

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' LogEvent receives the field at each call, so replacing the list through this setter
    ''' redirects only later log lines.
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)
        ' The record must be an EntityItemImport; CType throws InvalidCastException for any other
        ' IImportable.
        Dim EntityItemImport As EntityItemImport = CType(importRecord, EntityItemImport)
        ImportInsertUpdateEntityItem(EntityItemImport)

    End Sub

    Private Sub ImportInsertUpdateEntityItem(ByVal importRecord As EntityItemImport)
        With importRecord
            ' A nonzero EntityID wins and ZoneID is then ignored. With a zone of three entities,
            ' the record is applied three times and each entity is logged separately. If both IDs
            ' are missing or zero, nothing is written or logged.
            If (.EntityID.HasValue AndAlso .EntityID.Value <> 0) Then
                ImportInsertUpdateEntityItem(.EntityID.Value, importRecord)
            ElseIf (.ZoneID.HasValue AndAlso .ZoneID.Value <> 0) Then
                For Each currentEntityID As Long In EntityZoneService.GetEntityListByZoneID(.ZoneID.Value)
                    ImportInsertUpdateEntityItem(currentEntityID, importRecord)
                Next
            End If
        End With
    End Sub

    Private Sub ImportInsertUpdateEntityItem(ByVal entityID As Long, ByVal importRecord As EntityItemImport)
        With importRecord
            Dim isNew As Boolean = False

            ' ItemID must have a value, or .Value throws. Nothing back means the store has no row
            ' for this item yet, so a new one is built.
            Dim entityItemBO As EntityItem = EntityItemService.GetByEntityIDItemID_Reader(entityID, .ItemID.Value, Nothing)
            Dim entityYieldCorrectionFactorChanged As Boolean = False

            If entityItemBO Is Nothing Then
                entityItemBO = New EntityItem
                entityItemBO.EntityID = entityID
                entityItemBO.ItemID = .ItemID.Value
                entityItemBO.NewItemForCountLocation = True
                isNew = True
            ElseIf (Not (.YieldCorrectionFactor = Double.MinValue) And Not (entityItemBO.YieldCorrectionFactor = .YieldCorrectionFactor)) Then
                entityYieldCorrectionFactorChanged = True
            End If

            ' An empty status leaves InUse as it was loaded, or at the new object's default.
            If Not String.IsNullOrEmpty(.Status) Then
                entityItemBO.InUse = GetStatusValue(.Status)
            End If

            If .InventoryUnitCost IsNot Nothing Then
                entityItemBO.InventoryUnitCost = .InventoryUnitCost.Value
            End If


            'UPT import
            If entityItemBO.UPTAutoCalc And
                Not (.UptQuantity = Double.MinValue) And
                0 < .UptQuantity Then

                ' Taken only when the item auto-calculates UPT and the quantity is positive. Zero,
                ' negatives and the Double.MinValue marker leave UPTQty untouched and the store is
                ' not queued.
                entityItemBO.UPTQty = .UptQuantity
                entityItemBO.UPTImported = True

                If Not _storesToAddToImportUpt.Exists(Function(x) x = entityID) Then
                    'Add store to import UPT zone
                    _storesToAddToImportUpt.Add(entityID)
                End If
            End If

            ' Unlike Status and the count flags, these fields are overwritten on every import. A
            ' missing category becomes the Integer.MinValue marker, and blank Y/N fields become
            ' False through GetStatusValue.
            entityItemBO.StandardCost = .DefaultCost
            entityItemBO.OrderCategoryID = If(.OrderCategoryID Is Nothing, Integer.MinValue, .OrderCategoryID.Value)
            entityItemBO.Transferable = GetStatusValue(.Transferable)
            entityItemBO.Waste = GetStatusValue(.Waste)
            entityItemBO.EasyOrderFlag = GetStatusValue(.EasyOrderItem)
            entityItemBO.PerformStockCount = GetStatusValue(.PerformStockCount)
            If Not String.IsNullOrEmpty(.CountFrequencySpot) Then
                ' Each supplied frequency sets or clears the bit whose index is the CountType
                ' value in CountTypeSpecific. For example, Daily "Y" sets that bit, "N" clears it,
                ' and empty leaves it as stored.
                SetCountType(entityItemBO.CountTypeSpecific, CountType.Spot, GetStatusValue(.CountFrequencySpot))
            End If
            If Not String.IsNullOrEmpty(.CountFrequencyDaily) Then
                SetCountType(entityItemBO.CountTypeSpecific, CountType.Daily, GetStatusValue(.CountFrequencyDaily))
            End If
            If Not String.IsNullOrEmpty(.CountFrequencyWeekly) Then
                SetCountType(entityItemBO.CountTypeSpecific, CountType.Weekly, GetStatusValue(.CountFrequencyWeekly))
            End If
            If Not String.IsNullOrEmpty(.CountFrequencyPeriod) Then
                SetCountType(entityItemBO.CountTypeSpecific, CountType.Period, GetStatusValue(.CountFrequencyPeriod))
            End If
            If Not String.IsNullOrEmpty(.CountFrequencyMonthly) Then
                SetCountType(entityItemBO.CountTypeSpecific, CountType.Monthly, GetStatusValue(.CountFrequencyMonthly))
            End If

            If Not String.IsNullOrEmpty(.UseDefaultCountFrequencySpot) Then
                ' Same rule as above, applied to the CountTypeDefault mask instead of the specific
                ' one.
                SetCountType(entityItemBO.CountTypeDefault, CountType.Spot, GetStatusValue(.UseDefaultCountFrequencySpot))
            End If
            If Not String.IsNullOrEmpty(.UseDefaultCountFrequencyDaily) Then
                SetCountType(entityItemBO.CountTypeDefault, CountType.Daily, GetStatusValue(.UseDefaultCountFrequencyDaily))
            End If
            If Not String.IsNullOrEmpty(.UseDefaultCountFrequencyWeekly) Then
                SetCountType(entityItemBO.CountTypeDefault, CountType.Weekly, GetStatusValue(.UseDefaultCountFrequencyWeekly))
            End If
            If Not String.IsNullOrEmpty(.UseDefaultCountFrequencyPeriod) Then
                SetCountType(entityItemBO.CountTypeDefault, CountType.Period, GetStatusValue(.UseDefaultCountFrequencyPeriod))
            End If
            If Not String.IsNullOrEmpty(.UseDefaultCountFrequencyMonthly) Then
                SetCountType(entityItemBO.CountTypeDefault, CountType.Monthly, GetStatusValue(.UseDefaultCountFrequencyMonthly))
            End If

            ' Min, max and reorder levels are always replaced, with no not-supplied check as there
            ' is for the factor below.
            entityItemBO.MinLevel_qty = Convert.ToDouble(.MinLevel)
            entityItemBO.MaxLevel_qty = Convert.ToDouble(.MaxLevel)
            entityItemBO.ReorderLevel_qty = Convert.ToDouble(.ReorderLevel)
            ' Long.MinValue is stored when no forecast item or default vendor is given.
            entityItemBO.ForecastSimilarItemID = If(.ForecastSimilarToItemID Is Nothing, Long.MinValue, .ForecastSimilarToItemID.Value)
            entityItemBO.IntroductionDate = .IntroductionDate
            entityItemBO.DiscontinueDate = CType(.DiscontinueDate, DateTime?)
            entityItemBO.LastVendor = If(.DefaultVendorID Is Nothing, Long.MinValue, .DefaultVendorID.Value)

            ' yield correction factor
            If .YieldCorrectionFactor >= 0 Then
                ' Negative values, including the Double.MinValue marker, keep the stored factor;
                ' zero is accepted.
                entityItemBO.YieldCorrectionFactor = .YieldCorrectionFactor
            End If

            ' safety stock
            If .SafetyStockValue >= 0 AndAlso entityItemBO.SafetyStockAutoCalc Then
                entityItemBO.SafetyStockNumber = .SafetyStockValue
                ' SafetyStockType must exactly match a member name of EntityItemSafetyStock;
                ' Enum.Parse without ignoreCase throws for an unknown or missing name.
                entityItemBO.SafetyStockUnit = CInt(System.Enum.Parse(GetType(EntityItem.EntityItemSafetyStock), .SafetyStockType))

                If Not _storesToAddToBlankSafetyStock.Exists(Function(x) x = entityID) Then
                    _storesToAddToBlankSafetyStock.Add(entityID)
                End If
            End If

            ' New items store Short.MinValue for any unit not supplied, while the update branch
            ' keeps the stored unit instead.
            If (isNew) Then
                entityItemBO.StocktakeUnit1ID = If(.StockTakeOuterID.HasValue, .StockTakeOuterID.Value, Short.MinValue)
                entityItemBO.StocktakeUnit2ID = If(.StockTakeInnerID.HasValue, .StockTakeInnerID.Value, Short.MinValue)
                entityItemBO.StocktakeUnit4ID = If(.StockTakeUnit4ID.HasValue, .StockTakeUnit4ID.Value, Short.MinValue)
                entityItemBO.ReportingUnitID = If(.ReportingUnitID.HasValue, .ReportingUnitID.Value, Short.MinValue)
                entityItemBO.ReceiveUnitID = If(.ReceiveUnitID.HasValue, .ReceiveUnitID.Value, Short.MinValue)

                ' For a new item, CanSample is always set, so a blank Sampling value gives False.
                entityItemBO.CanSample = GetStatusValue(.Sampling)

                'save entity item
                EntityItemService.InsertEntityItem(entityItemBO)

                ' Inactive new items are not marked Inserted here, so DatabaseRecordAction keeps
                ' whatever value it already had.
                If entityItemBO.InUse Then
                    importRecord.DatabaseRecordAction = DatabaseActionResultType.Inserted
                End If

                ' The last short argument of AuditDataImport differs by event: 1S for insert, 2S
                ' for update and 3S for the write-off below.
                ImportService.LogEvent("Import Record #" & .RecordNumber.ToString() & ": Entity Item Inserted: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") ", "EntityItemImport", ImportService.ImportEvent.InfoSuccess, _processLog, _logLevel, _taskController,
                                     New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, 3S, 1S, 1S,
                                                      "Import Record #" & .RecordNumber.ToString() & ": Entity Item Inserted: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") "), _auditLog, ImportService.ImportLoggingLevel.Info_Success, "")
            Else
                entityItemBO.StocktakeUnit1ID = If(.StockTakeOuterID.HasValue, .StockTakeOuterID.Value, entityItemBO.StocktakeUnit1ID)
                entityItemBO.StocktakeUnit2ID = If(.StockTakeInnerID.HasValue, .StockTakeInnerID.Value, entityItemBO.StocktakeUnit2ID)
                entityItemBO.StocktakeUnit4ID = If(.StockTakeUnit4ID.HasValue, .StockTakeUnit4ID.Value, entityItemBO.StocktakeUnit4ID)
                entityItemBO.ReportingUnitID = If(.ReportingUnitID.HasValue, .ReportingUnitID.Value, entityItemBO.ReportingUnitID)
                entityItemBO.ReceiveUnitID = If(.ReceiveUnitID.HasValue, .ReceiveUnitID.Value, entityItemBO.ReceiveUnitID)

                If Not String.IsNullOrEmpty(.Sampling) Then
                    entityItemBO.CanSample = GetStatusValue(.Sampling)
                End If

                ' Read before UpdateAll so "InUse" still holds the stored value. A store item
                ' moving from inactive to active counts as Inserted, and any other update counts
                ' as Updated.
                Dim originalEntityItem As DataRow = EntityItemService.GetByEntityIDItemID(entityItemBO.EntityID, entityItemBO.ItemID)
                If (entityItemBO.InUse And Not CType(originalEntityItem("InUse"), Boolean)) Then
                    importRecord.DatabaseRecordAction = DatabaseActionResultType.Inserted
                Else
                    importRecord.DatabaseRecordAction = DatabaseActionResultType.Updated
                End If
                ' writes the business object (entityItemBO) out to the database
                EntityItemService.UpdateAll(entityItemBO)

                ImportService.LogEvent("Import Record #" & .RecordNumber.ToString() & ": Entity Item Updated: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") ", "EntityItemImport", ImportService.ImportEvent.InfoSuccess, _processLog, _logLevel, _taskController,
                                     New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, 3S, 1S, 2S,
                                                      "Import Record #" & .RecordNumber.ToString() & ": Entity Item Updated: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") "), _auditLog, ImportService.ImportLoggingLevel.Info_Success, "")

                ' Sent only after UpdateAll, so the queued recalculation sees the saved factor.
                If (entityYieldCorrectionFactorChanged) Then
                    'submit message to add each entity item to calculation trigger queue
                    SalesItemInventoryItemQuantityService.SendMessageForItemAndStore(entityItemBO.ItemID, entityID)
                End If

                ' An explicit inactive status clears today's on-hand values and replaces Updated
                ' with Deleted. This happens only on updates, and also when the item was already
                ' inactive.
                If Not String.IsNullOrEmpty(.Status) AndAlso Not GetStatusValue(.Status) Then
                    'clear inventory for that item and that store
                    InventoryProcessing.ClearOnHandValuesForAStore(entityID, Date.Today, 0, "Import", "", entityItemBO.ItemID)

                    importRecord.DatabaseRecordAction = DatabaseActionResultType.Deleted
                    ImportService.LogEvent("Import Record #" & .RecordNumber.ToString() & ": Write off down inventory: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") ", "EntityItemImport", ImportService.ImportEvent.InfoSuccess, _processLog, _logLevel, _taskController,
                                         New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, 3S, 1S, 3S,
                                                          "Import Record #" & .RecordNumber.ToString() & ": Write off down inventory: (ItemID:" & entityItemBO.ItemID & ") (EntityID:" & entityItemBO.EntityID & ") "), _auditLog, ImportService.ImportLoggingLevel.Info_Success, "")
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' Case-insensitive Y, A, ACTIVE, TRUE or T, or exactly "1", gives True. Anything else gives
    ''' False, including empty, "yes" or "0".
    ''' </summary>
    Private Function GetStatusValue(ByVal status As String) As Boolean
        If UCase(status) = "Y" Or status = "1" Or UCase(status) = "A" Or UCase(status) = "ACTIVE" Or UCase(status) = "TRUE" Or UCase(status) = "T" Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Mask is 2^bit, computed as Double and then converted; bit must be 0 to 62, since 2^63
    ''' exceeds Long and the conversion throws. Example: number 6, bit 1 gives mask 2, and number
    ''' becomes 4, both in place and as the return value.
    ''' </summary>
    Public Shared Function ClearBit(ByRef number As Long, ByVal bit As Integer) As Long
        Dim bitMap As Long = CType((2 ^ bit), Long)
        number = number And Not bitMap
        Return number
    End Function

    ''' <summary>
    ''' True when the bit is set; for bits 0 to 62 the masked result is positive exactly when that
    ''' bit is on.
    ''' </summary>
    Public Shared Function ExamineBit(ByVal number As Long, ByVal bit As Integer) As Boolean
        Dim bitMap As Long = CType((2 ^ bit), Long)
        Return (number And bitMap) > 0
    End Function

    Public Shared Function SetBit(ByRef number As Long, ByVal bit As Integer) As Long
        Dim bitMap As Long = CType((2 ^ bit), Long)
        number = number Or bitMap
        Return number
    End Function

    ''' <summary>
    ''' Flips one bit in place. For example, 5 with bit 0 becomes 4, and with bit 1 becomes 7.
    ''' </summary>
    Public Shared Function ToggleBit(ByRef number As Long, ByVal bit As Integer) As Long
        Dim bitMap As Long = CType((2 ^ bit), Long)
        number = number Xor bitMap
        Return number
    End Function

    ''' <summary>
    ''' The CountType value is used directly as the bit index, so its members must stay within 0 to
    ''' 62.
    ''' </summary>
    Public Shared Sub SetCountType(ByRef count As Long, ByVal type As CountType, ByVal value As Boolean)
        If (value) Then
            SetBit(count, CType(type, Integer))
        Else
            ClearBit(count, CType(type, Integer))
        End If
    End Sub

    Public Overrides Sub RunPostImport(ByVal auditID As Long, ByVal esl As ExecutionStatusList, ByVal importClassSet As DataImportClassSet, ByVal dataImportTask As BusinessObjects.DataImportTask, ByVal executingUser As BusinessObjects.BusinessUser, ByVal newSourceFilePaths As List(Of String))

        ' Uses the stores gathered by every earlier Import call on this instance, first for safety
        ' stock and then for UPT.
        AddStoresToZone(_storesToAddToBlankSafetyStock, _BlankSafetyStockZoneName)

        AddStoresToZone(_storesToAddToImportUpt, _ImportUptZoneName)

    End Sub

    Private Sub AddStoresToZone(ByVal storesToAddToZone As List(Of Long), ByVal zoneName As String)
        ' A zone name not found silently skips the whole list; otherwise each collected store is
        ' inserted into that zone in turn.
        Dim blankSafetyStockZone As Zone = ZoneService.GetZoneByName(zoneName)
        If blankSafetyStockZone IsNot Nothing Then
            For Each storeNumber As Long In storesToAddToZone
                EntityZoneService.Insert(storeNumber, blankSafetyStockZone.ZoneId)
            Next
        End If
    End Sub

#End Region

End Class
