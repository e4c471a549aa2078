' Applies one vendor-entity-item import record to the database by inserting, updating or deleting
' the vendor entity item for one entity or for every entity in the record's zone. Import casts the
' record and fans it out per entity. The per-entity routine compares each imported field with the
' stored row through the UpdateValue overloads, which both copy the value and report whether it
' changed, then does the write inside one ReadCommitted transaction, optionally updating the
' entity item and processing a replaced vendor code. Events go to the shared process log and audit
' log, each audit entry stamped with MasterAudit's ID, so MasterAudit must be set before a record
' that logs is imported. RunPostImport can trigger a bulk unit-of-measure update of all entity
' items when configuration enables it.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Imports TaskController = RENVATEC.Utilities.ITaskController

''' <summary>
''' Import Provider for Vendor Entity Items
''' </summary>
''' <remarks></remarks>
Public Class VendorEntityItemImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Queried from ConfigurationService on every access; the value is not kept in a field here.
    ''' </summary>
    Private ReadOnly Property UpdateEntityItemFromVendor As Boolean
        Get
            Return ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.VENDOR_UPDATE_ITEM_UOM_DEFAULTS, 0)
        End Get
    End Property

    ''' <summary>
    ''' Source of the AuditID placed on every audit entry; each logging call dereferences it, so it
    ''' has to be assigned before importing.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' The only log list created here; _auditLog stays Nothing until the AuditLog property is set.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As TaskController
    ''' <summary>
    ''' Filled lazily by the VendorEntityItemRepository property, which should be used instead of
    ''' this field.
    ''' </summary>
    Private _veiRepository As IVendorEntityItemRepository = Nothing


    ''' <summary>
    ''' Resolves the repository from the IoC container on first use and reuses that instance
    ''' afterwards; only UpdateReplacedVendorItemCode needs it.
    ''' </summary>
    Private ReadOnly Property VendorEntityItemRepository As IVendorEntityItemRepository
        Get
            If _veiRepository Is Nothing Then
                _veiRepository = Common.IoC.Resolve(Of IVendorEntityItemRepository)()
            End If
            Return _veiRepository
        End Get
    End Property


    ''' <summary>
    ''' The logging level and task controller given here are forwarded to every
    ''' ImportService.LogEvent call made by this provider.
    ''' </summary>
    Public Sub New(logLevel As ImportService.ImportLoggingLevel, taskController As TaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Property LogLevel As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog As List(Of String)
        Get
            Return _processLog
        End Get
        Set(value As List(Of String))
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(value As AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As AuditItem)
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast throws InvalidCastException when the record is not a VendorEntityItemImport.
    ''' </summary>
    Public Overloads Overrides Sub Import(ByVal importRecord As IImportable)
        Dim importRecord1 As VendorEntityItemImport = DirectCast(importRecord, VendorEntityItemImport)
        ImportInsertUpdateVendorEntityItem(importRecord1)
    End Sub

    Public Overrides Sub RunPostImport(ByVal auditID As Long, ByVal esl As ExecutionStatusList, ByVal importClassSet As DataImportClassSet, ByVal dataImportTask As DataImportTask, executingUser As BusinessUser, newSourceFilePaths As List(Of String))
        ' One bulk update over all entity items rather than per record, done only when the
        ' configuration flag is on.
        If Me.UpdateEntityItemFromVendor Then
            Brinofen.Data.Core.Inventory.EntityItemRepository.UpdateAllEntityItemsUOMFromVendor()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the target entities: a non-zero EntityID wins over ZoneID; with ZoneID each entity
    ''' returned for the zone gets the same record applied separately, each in its own transaction;
    ''' when both are missing or zero nothing is done.
    ''' </summary>
    Private Sub ImportInsertUpdateVendorEntityItem(ByVal importRecord As VendorEntityItemImport)

        With importRecord
            If .EntityID.HasValue AndAlso .EntityID.Value <> 0 Then

                ImportInsertUpdateVendorEntityItem(.EntityID.Value, importRecord)

            ElseIf .ZoneID.HasValue AndAlso .ZoneID.Value <> 0 Then
                'Process all the Entities that belong to the Zone
                For Each entityID As Long In EntityZoneService.GetEntityListByZoneID(.ZoneID.Value)
                    ImportInsertUpdateVendorEntityItem(entityID, importRecord)
                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' Applies one record to one entity. It first decides between delete (Operation "D"), insert
    ''' (no stored row) and update (some field differs), then opens a transaction only if there is
    ''' something to write or a replaced vendor code to handle. Failures roll back and go through
    ''' the "Service Policy" exception policy: if it returns True the failure is logged and
    ''' rethrown, otherwise it is swallowed and nothing is written for this entity.
    ''' </summary>
    Private Sub ImportInsertUpdateVendorEntityItem(ByVal entityID As Long, ByVal importRecord As VendorEntityItemImport)
        Dim doInsert As Boolean = False
        Dim doUpdate As Boolean = False
        Dim doDelete As Boolean = False
        ' Stays True only when a stored row exists with the same purchase unit as the import; the
        ' insert path and any unit change set it False, and it decides whether PurchaseUnitID is
        ' passed to the entity item update.
        Dim existsPurchaseUnit As Boolean = True

        With importRecord
            Dim sqlTran As SqlClient.SqlTransaction
            ' This lookup runs before, and outside, the transaction opened further down.
            Dim vendorEntityItem As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(importRecord.VendorID.Value, entityID, importRecord.VendorItemCode, Nothing)
            ' A delete skips every field comparison; only the lookup result is used.
            If .Operation = "D" Then
                doDelete = True
            Else
                If vendorEntityItem Is Nothing Then
                    ' Defaults for a fresh row; PurchasePrice stays 0 unless the import carries a
                    ' non-zero price.
                    vendorEntityItem = New VendorEntityItem
                    vendorEntityItem.VendorID = .VendorID.Value
                    vendorEntityItem.EntityID = entityID
                    vendorEntityItem.VendorCode = .VendorItemCode
                    vendorEntityItem.PurchasePrice = 0
                    vendorEntityItem.StandardOrderQty = Double.MinValue
                    vendorEntityItem.OrderRatio = 0
                    existsPurchaseUnit = False
                    doInsert = True
                End If
                ' Or evaluates both sides, so every UpdateValue call runs and copies its field
                ' even after an earlier one set doUpdate; OrElse would stop copying after the
                ' first change. The properties are passed ByRef, so VB writes each new value back
                ' into the row's property after the call.
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.ItemID, .ItemID.Value)
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.VendorDescription, .VendorDescription)
                ' Must be compared before the next line overwrites PurchaseUnit, otherwise the
                ' unit change would go unnoticed.
                If vendorEntityItem.PurchaseUnit <> .PurchaseUnit Then
                    existsPurchaseUnit = False
                End If
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.PurchaseUnit, .PurchaseUnit)

                ' A zero vendor price keeps the stored price: stored 4.50 with imported 0 leaves
                ' 4.50.
                If .VendorPrice <> 0 Then
                    doUpdate = doUpdate Or UpdateValue(vendorEntityItem.PurchasePrice, .VendorPrice)
                End If

                ' With "A", stock counting is switched on only when inventory and purchase units
                ' differ; when they match the stored setting is left as it is, also for a new row.
                If .PerformStockCount = "A" Then
                    If .InventoryUnit <> .PurchaseUnit Then
                        doUpdate = doUpdate Or UpdateValue(vendorEntityItem.PerformStockCount, True)
                    End If
                Else
                    doUpdate = doUpdate Or UpdateValue(vendorEntityItem.PerformStockCount, GetStatusValue(.PerformStockCount))
                End If
                ' A missing stock-take inner ID is stored as Short.MinValue.
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.StockCountUnit2ID, If(Not .StockTakeInnerID.HasValue, CShort(Short.MinValue), .StockTakeInnerID.Value))
                ' Assigned directly, so a change of this name alone does not set doUpdate and is
                ' saved only if some other field changed or the row is new.
                vendorEntityItem.StockCountUnit2Name = .StockTakeInner
                ' The imported text goes through GetStatusValue and is stored as byte 1 or 0.
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.UpdateWithLastPurchasePrice, If(GetStatusValue(.SetCostToLastPurchasePrice), CByte(1), CByte(0)))

                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.MaxOrderQty, .MaxOrderQty)
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.MinOrderQty, .MinOrderQty)

                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.IntroductionDate, .IntroductionDate)
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.DiscontinueDate, .DiscontinueDate)
                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.DiscontinueDateOverrideEnabled, GetStatusValue(.DiscontinueDateOverrideEnabled))

                doUpdate = doUpdate Or UpdateValue(vendorEntityItem.RestrictedOrder, .RestrictedOrder)
            End If
            ' A non-empty replaced vendor code alone opens the transaction, even when the row
            ' itself is unchanged.
            If doInsert OrElse doUpdate OrElse doDelete OrElse Not String.IsNullOrEmpty(.ReplacedVendorItemCode) Then
                sqlTran = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
                If doInsert Then
                    Try
                        ' Fresh rows always start with DiscontinueDateOverridden at 0.
                        vendorEntityItem.DiscontinueDateOverridden = 0
                        ' if UpdateEntityItemReportingUnitForFirstVendorEntityItem set to True, we need to check if the VendorEntityItem matching the command files EntityID and ItemID already exists
                        Dim veiExists As Boolean = False
                        ' The list is read before the insert below, so the new row is not counted;
                        ' veiExists thus means this insert is the first vendor entity item for the
                        ' entity and item.
                        If .UpdateEntityItemReportingUnitForFirstVendorEntityItem Then
                            Dim vendorEntityItems = VendorEntityItemService.ListByEntityItemID(vendorEntityItem.EntityID, vendorEntityItem.ItemID, sqlTran)
                            If vendorEntityItems Is Nothing OrElse vendorEntityItems.Count = 0 Then veiExists = True ' setting this to true will allow us to update the entity item reporting unit with the incoming purchase unit
                        End If
                        VendorEntityItemService.InsertVendorEntityItemDetail(vendorEntityItem, sqlTran)
                        ' if configured to do so, update entity item fields from imported vei data
                        If .UpdateEntityItemPerformStockCount OrElse .UpdateEntityItemPurchaseUnit OrElse .UpdateEntityItemStockTakeInner OrElse veiExists Then
                            ' On the insert path existsPurchaseUnit is always False, so
                            ' purchaseUnitId is Nothing here and the unit reaches the service only
                            ' through .PurchaseUnitID.Value, which throws if validation left
                            ' PurchaseUnitID empty.
                            Dim purchaseUnitId As Short? = If(existsPurchaseUnit, .PurchaseUnitID, New Short?)
                            ' here, the vei fields are checked to prevent overwriting reporting unit if it is a default entity item
                            If 1 = EntityItemService.UpdateEntityItemForVendorEntityItemImport(vendorEntityItem.EntityID, vendorEntityItem.ItemID, vendorEntityItem.PerformStockCount, .UpdateEntityItemPerformStockCount, purchaseUnitId, existsPurchaseUnit, vendorEntityItem.StockCountUnit2ID, .UpdateEntityItemStockTakeInner, .PurchaseUnitID.Value, veiExists, sqlTran) Then
                                ImportService.LogEvent(String.Format("Import Record #{0}: Entity Item Updated: EntityID:{1}, ItemID:{2}", .RecordNumber, entityID, .ItemID), "VendorEntityItemImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Information, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Entity Item Updated: EntityID:{1}, ItemID:{2}", .RecordNumber, entityID, .ItemID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                            End If
                        End If

                        ' if the import data contains a replaced vendor item code, update local vendor status to Active 
                        If Not String.IsNullOrEmpty(.ReplacedVendorItemCode) Then
                            ' Inside the same Try, so an exception here rolls back the insert too;
                            ' a replaced code that cannot be found is only logged and the commit
                            ' still happens.
                            UpdateReplacedVendorItemCode(.VendorID.Value, entityID, .ReplacedVendorItemCode, importRecord)
                        End If

                        DataUtility.CommitTransaction(sqlTran)
                    Catch ex As Exception
                        ' When the policy returns False the exception is swallowed after the
                        ' rollback and the method ends without writing anything for this entity.
                        DataUtility.RollbackTransaction(sqlTran)
                        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                            ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Entity Item Insert Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode), "VendorEntityItemImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Failure, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Vendor Entity Item Insert Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                            Throw
                        End If
                    End Try
                ElseIf doUpdate OrElse Not String.IsNullOrEmpty(.ReplacedVendorItemCode) Then
                    If doUpdate Then
                        Try
                            ' With the override disabled, DiscontinueDateOverridden is reset to 0
                            ' before saving; with it enabled the stored value is kept.
                            If vendorEntityItem.DiscontinueDateOverrideEnabled = False Then
                                vendorEntityItem.DiscontinueDateOverridden = 0
                            End If
                            VendorEntityItemService.UpdateVendorEntityItemDetail(vendorEntityItem, GetStatusValue(.OverrideLocalStatus), sqlTran)
                            ' if configured to do so, update entity item fields from imported vei data
                            If .UpdateEntityItemPerformStockCount OrElse .UpdateEntityItemPurchaseUnit OrElse .UpdateEntityItemStockTakeInner OrElse existsPurchaseUnit Then
                                Dim purchaseUnitId As Short? = If(existsPurchaseUnit, .PurchaseUnitID, New Short?)
                                If 1 = EntityItemService.UpdateEntityItemForVendorEntityItemImport(vendorEntityItem.EntityID, vendorEntityItem.ItemID, vendorEntityItem.PerformStockCount, .UpdateEntityItemPerformStockCount, purchaseUnitId, existsPurchaseUnit, vendorEntityItem.StockCountUnit2ID, .UpdateEntityItemStockTakeInner, .PurchaseUnitID.Value, False, sqlTran) Then
                                    ImportService.LogEvent(String.Format("Import Record #{0}: Entity Item Updated: EntityID:{1}, ItemID:{2}", .RecordNumber, entityID, .ItemID), "VendorEntityItemImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Information, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Entity Item Updated: EntityID:{1}, ItemID:{2}", .RecordNumber, entityID, .ItemID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                                End If
                            End If
                        Catch ex As Exception
                            DataUtility.RollbackTransaction(sqlTran)
                            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                                ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Entity Item Updat Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode), "VendorEntityItemImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Failure, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Vendor Entity Item Updat Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                                Throw
                            End If
                            ' Reached only when the policy does not rethrow; returning here skips
                            ' the replaced-code step and the commit of the already rolled-back
                            ' transaction.
                            Exit Sub
                        End Try
                    End If
                    ' if the import data contains a replaced vendor item code, update local vendor status to Active
                    If Not String.IsNullOrEmpty(.ReplacedVendorItemCode) Then
                        UpdateReplacedVendorItemCode(.VendorID.Value, entityID, .ReplacedVendorItemCode, importRecord)
                    End If
                    DataUtility.CommitTransaction(sqlTran)
                ElseIf doDelete Then
                    Try
                        ' The delete is logged only when at least one row was removed; zero rows
                        ' still commit, without a message.
                        If VendorEntityItemService.DeleteByVendorEntityItemID(vendorEntityItem, sqlTran) > 0 Then
                            ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Entity Item Deleted: EntityID:{1}, ItemID:{2}, VendorID: {3}", .RecordNumber, entityID, .ItemID, .VendorID), "VendorEntityItemImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Information, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Vendor Entity Item Deleted: EntityID:{1}, ItemID:{2}, VendorID:{3}", .RecordNumber, entityID, .ItemID, .VendorID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                        End If
                        DataUtility.CommitTransaction(sqlTran)
                    Catch ex As Exception
                        DataUtility.RollbackTransaction(sqlTran)
                        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                            ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Entity Item Delete Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode), "VendorEntityItemImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Failure, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Vendor Entity Item Delete Failed: (VendorEntityItem:{1}) and for EntityID:{2}, VendorID:{3}, ItemID:{4}, VendorCode:{5}", .RecordNumber, vendorEntityItem.VendorEntityItemID, entityID, .VendorID, .ItemID, .VendorItemCode)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                            Throw
                        End If
                    End Try
                End If
            End If

        End With

    End Sub

    '***
    ' This function will update the replaced vendor item code from the imported data.
    '***
    Private Sub UpdateReplacedVendorItemCode(ByVal vendorID As Long, ByVal entityID As Long, replacedVendorCode As String, ByVal importRec As VendorEntityItemImport)
        ' The lookup passes no transaction; a replaced code that is not found is logged as an
        ' error but returns normally, so the caller still commits.
        If replacedVendorCode IsNot Nothing Then
            Dim replacedVEI As VendorEntityItem = VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(vendorID, entityID, replacedVendorCode, Nothing)
            If replacedVEI Is Nothing Then
                ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Entity Item Replacement Item Failed: Vendor code {1} does not exist for EntityID:{2}, VendorID:{3}, VendorCode: {4}.", importRec.RecordNumber, replacedVendorCode, entityID, vendorID, importRec.VendorItemCode), "VendorEntityItemImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, importRec.RecordNumber, AuditDataImportType.Row, AuditDataImportLevel.Failure, AuditDataLevelType.SubEntity, String.Format("Import Record #{0}: Vendor Entity Item Replacement Item Failed: Vendor code {1} does not exist for EntityID:{2}, VendorID:{3}, VendorCode: {4}.", importRec.RecordNumber, replacedVendorCode, entityID, vendorID, importRec.VendorItemCode)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
                Exit Sub
            Else
                ' replaced vendor item code needs to be active when an active replacement vendor item code is imported
                If replacedVEI.DiscontinueDateOverridden = 2 Then
                    Exit Sub
                Else
                    ' Set and saved only when the stored value is not already 2, so repeated
                    ' imports do not save the replaced row again.
                    replacedVEI.DiscontinueDateOverridden = 2
                    VendorEntityItemRepository.Save(replacedVEI)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Case-insensitive except for "1": "y", "a", "active", "true" and "t" in any case give True;
    ''' anything else, such as "N", "yes" or an empty value, gives False.
    ''' </summary>
    Private Function GetStatusValue(ByVal status As String) As Boolean
        'if status is Y, 1, A, ACTIVE, TRUE or T then status is active.  everything else is inactive
        If UCase(status) = "Y" Or status = "1" Or UCase(status) = "A" Or UCase(status) = "ACTIVE" Or UCase(status) = "TRUE" Or UCase(status) = "T" Then
            Return True
        Else
            Return False
        End If
    End Function

#Region "Value Update Methods - Used to determine if a value updates an existing field"
    'these methods determine that when updating a field, whether to overwrite
    'the existing field with a new value from the import file
    Private Function UpdateValue(ByRef oldValue As String, ByVal newValue As String) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Long, ByVal newValue As Long) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Integer, ByVal newValue As Integer) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Boolean, ByVal newValue As Boolean) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Byte, ByVal newValue As Byte) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Short, ByVal newValue As Short) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Decimal, ByVal newValue As Decimal) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    Private Function UpdateValue(ByRef oldValue As Double, ByVal newValue As Double) As Boolean
        If oldValue = newValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function

    ''' <summary>
    ''' Nothing and DateTime.MinValue count as the same empty date in either direction: stored
    ''' Nothing with imported MinValue, or stored MinValue with imported Nothing, returns False and
    ''' leaves the stored value untouched; any other difference is copied.
    ''' </summary>
    Private Function UpdateValue(ByRef oldValue As Date?, ByVal newValue As Date?) As Boolean
        If Nullable.Equals(oldValue, newValue) Then
            Return False
        ElseIf oldValue Is Nothing AndAlso newValue IsNot Nothing AndAlso newValue = DateTime.MinValue Then
            Return False
        ElseIf newValue Is Nothing AndAlso oldValue IsNot Nothing AndAlso oldValue = DateTime.MinValue Then
            Return False
        Else
            oldValue = newValue
            Return True
        End If
    End Function
#End Region

End Class
