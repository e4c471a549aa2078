' Applies validated recipe import records to the database, one record per Import call, by
' dispatching on the record type to a handler that rewrites a bill of materials, a combo, a sales
' item's inventory link, or a sales item's recipe. The list-style handlers delete all existing
' lines for the item and insert the imported lines inside one SQL transaction, rolling back and
' logging on failure. BOM and sales-recipe records carry a hash that is compared with the stored
' one, so unchanged records are skipped. After a successful commit those two handlers queue
' quantity messages through a lazily resolved service whose calculation cache is cleared once per
' provider instance. Every outcome is reported through ImportService.LogEvent into the shared
' process log and audit list, tied to the master audit.
Option Strict Off

Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.Data.Core
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary

''' <summary>
''' Performs the import data processing for BOM
''' </summary>
''' <remarks></remarks>
Public Class RecipeImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' Parent audit record whose AuditID is stamped on every audit entry built by the handlers, so
    ''' it must be assigned before the first Import call or building the log arguments throws
    ''' NullReferenceException.
    ''' </summary>
    Private _masterAudit As AuditItem
    ''' <summary>
    ''' Receives the per-record audit entries passed to every LogEvent call; it is not created here,
    ''' so the AuditLog setter must supply it.
    ''' </summary>
    Private _auditLog As AuditDataImportList
    ''' <summary>
    ''' Starts as an empty list so text logging works even if ProcessLog is never assigned; the
    ''' setter replaces it wholesale.
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' Verbosity passed to every LogEvent call; the Basic default is always overwritten by the
    ''' constructor.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    ''' <summary>
    ''' Handed through to LogEvent with each message; this class does not call it directly.
    ''' </summary>
    Private _taskController As ITaskController

    ''' <summary>
    ''' Backing field for the quantity service; the property resolves it from the IoC container on
    ''' first use and reuses it for the lifetime of this provider.
    ''' </summary>
    Private _salesItemInventoryItemQuantityService As Brinofen.Inventory.Services.Interfaces.ISalesItemInventoryItemQuantityService = Nothing
    Private ReadOnly Property SalesItemInventoryItemQuantityService As Brinofen.Inventory.Services.Interfaces.ISalesItemInventoryItemQuantityService
        Get
            If _salesItemInventoryItemQuantityService Is Nothing Then
                _salesItemInventoryItemQuantityService = Brinofen.Common.IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.ISalesItemInventoryItemQuantityService)()
            End If
            Return _salesItemInventoryItemQuantityService
        End Get
    End Property

    ''' <summary>
    ''' Set just before the first quantity message is sent so the service's calculation cache is
    ''' cleared at most once per provider instance; nothing resets it.
    ''' </summary>
    Private _salesItemInventoryItemQuantityMessageHasBeenQueued As Boolean = False

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, taskController As ITaskController)

        _logLevel = logLevel
        _taskController = taskController

    End Sub


    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
    End Property



    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property


    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' The cast throws InvalidCastException for any other IImportable, ItemID.Value throws
    ''' InvalidOperationException when the item ID is empty, and a record type not listed in the
    ''' Select Case is ignored without a log entry.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim recipeRecord As RecipeImport = CType(importRecord, RecipeImport)

        Select Case recipeRecord.RecordType
            Case RecipeImport.RecipeRecordType.BOM
                ImportInsertUpdateBOM(recipeRecord.ItemID.Value, recipeRecord.BOM)
            Case RecipeImport.RecipeRecordType.Combo
                ImportInsertUpdateCombo(recipeRecord.ItemID.Value, recipeRecord.Combo)
            Case RecipeImport.RecipeRecordType.SalesItemLinkedItem
                ImportUpdateStandardLinkedItem(recipeRecord.ItemID.Value, recipeRecord.StandardLinkedItem)
            Case RecipeImport.RecipeRecordType.SalesItemLinkedClass
                ImportUpdateStandardLinkedClass(recipeRecord.ItemID.Value, recipeRecord.StandardLinkedClass)
            Case RecipeImport.RecipeRecordType.SalesItem
                ImportInsertUpdateSalesItemRecipe(recipeRecord.ItemID.Value, recipeRecord.SalesItemRecipe)

        End Select
    End Sub

#Region "Import"

    ''' <summary>
    ''' Import a single BOM item
    ''' </summary>
    ''' <param name="bomItemID">Item Id of the BOM item being imported</param>
    ''' <param name="importRecord">Data for BOM item </param>
    ''' <remarks></remarks>
    Private Sub ImportInsertUpdateBOM(ByVal bomItemID As Long, ByVal importRecord As BOMImport)

        ' Loaded first because its stored BOMImportHash decides whether the record is skipped, and
        ' the same object later receives the new hash.
        Dim existingItem As Item = ItemService.GetByItemID_Reader(bomItemID, Nothing)
        Dim bomImportRecord As BOMImport = importRecord

        ' Equal hashes mean the record matches the last successful import of this BOM, so it is
        ' logged as skipped and no transaction is opened.
        If importRecord.RecordHash.Equals(existingItem.BOMImportHash) Then
            ImportService.LogEvent(String.Format("Import Record #{0}: BOM Item Not Changed  (Skipped): (BOM Item:{1})", bomImportRecord.RecordNumber, bomItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, bomImportRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: BOM Item Skipped: (BOM Item:{1})", bomImportRecord.RecordNumber, bomItemID)), AuditLog, ImportService.ImportLoggingLevel.Basic, "")
            Exit Sub
        End If

        Dim trans As SqlTransaction

        ' Delete and re-insert share one transaction so a failure part way through can be rolled
        ' back to the previous BOM lines.
        trans = Data.DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)

        Try

            ' Replace semantics: all existing lines are removed and the imported list is
            ' re-inserted, so an empty BOMItems collection leaves the BOM with no lines.
            ItemBOMService.DeleteAllForBOMItem(bomItemID, trans)

            ' add the new ones
            For Each bomItem As BOMItemImport In bomImportRecord.BOMItems
                ' A missing ZoneID is sent as Integer.MinValue, while an empty ItemID or
                ' ServiceTypeID throws, lands in the catch and rolls back every line of this BOM;
                ' the two literal zeros are the same for every imported line.
                ItemBOMService.InsertBOMItem(bomItemID, bomItem.ItemID.Value, bomItem.RecipeUOM, _
                   Convert.ToDouble(bomItem.Quantity), _
                    0, _
                   Convert.ToDouble(bomItem.WastePercentage), _
                   bomItem.Classification, _
                   If(bomItem.ZoneID.HasValue, bomItem.ZoneID.Value, Integer.MinValue), bomItem.ServiceTypeID.Value, _
                   0, trans)
            Next

            Data.DataUtility.CommitTransaction(trans)
            ' The hash is stored only once the delete and inserts have committed, so a record
            ' whose lines fail keeps the old hash and is attempted again on the next run.
            existingItem.BOMImportHash = importRecord.RecordHash
            ItemService.Update(existingItem)


            ClearSalesItemInventoryItemQuantityServiceCalcuationCacheIfThisIsTheFirstMessage()
            ' Sent only after commit, so quantity messages never describe lines that were rolled
            ' back.
            SalesItemInventoryItemQuantityService.SendMessagesForItem(bomItemID)

            ImportService.LogEvent(String.Format("Import Record #{0}: BOM Item Updated: (BOM Item:{1})", bomImportRecord.RecordNumber, bomItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, bomImportRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: BOM Item Updated: (BOM Item:{1})", bomImportRecord.RecordNumber, bomItemID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

        Catch ex As Exception

            ' Undoes the delete and any inserts already made, restoring the previous BOM lines.
            Brinofen.Data.DataUtility.RollbackTransaction(trans)

            ImportService.LogEvent(String.Format("Import Record #{0}: BOM Item Update Failed: (BOM Item:{1}). Error: {2}", bomImportRecord.RecordNumber, bomItemID, ex.Message), "RecipeImport", ImportService.ImportEvent.Exception, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, bomImportRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Skip, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: BOM Item Update Failed: (BOM Item:{1}). Error: {2}", bomImportRecord.RecordNumber, bomItemID, ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

            ' Enterprise Library's ExceptionPolicy returns True when the configured "Service
            ' Policy" asks for a rethrow, and Throw keeps the original stack; otherwise the
            ' failure stays logged and Import returns normally so the caller can go on to the next
            ' record.
            If ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        bomImportRecord = Nothing
    End Sub

    ''' <summary>
    ''' Insert or Update a combo item
    ''' </summary>
    ''' <param name="comboItemID">Item Id of the combo item being Imported</param>
    ''' <param name="importRecord">Data for combo item </param>
    ''' <remarks></remarks>
    Private Sub ImportInsertUpdateCombo(ByVal comboItemID As Long, ByVal importRecord As ComboImport)

        Dim comboCopyRecord As ComboImport = importRecord

        ' Combo records carry no hash, so every one rewrites the sales item's combo lines.
        Dim drug As SalesItem = SalesItemService.GetBySalesItemID_Reader(comboItemID)

        Dim changed As Boolean = False

        ' Or (not OrElse) makes every UpdateValue run, so all four fields are normalised even
        ' after the first change, and passing a property ByRef makes VB copy the new value back
        ' into it. Example: Type already Combo but InventoryLink "Item" gives False Or True =
        ' True, so the item is saved.
        changed = changed Or UpdateValue(drug.Type, SalesItem.SalesItemType.Combo.ToString)

        changed = changed Or UpdateValue(drug.InventoryLink, String.Empty)

        ' CType(Nothing, Long) is 0, so the inventory link ID is reset to 0; the next line uses
        ' the nullable overload to clear ItemClassID to Nothing.
        changed = changed Or UpdateValue(drug.InventoryLinkID, CType(Nothing, Long))

        changed = changed Or UpdateValue(drug.ItemClassID, CType(Nothing, Long?))

        Dim trans As SqlTransaction = Brinofen.Data.DataUtility.BeginTransaction()
        Try

            ' The sales item row is written only when a field changed, but inside the same
            ' transaction as the combo lines so both roll back together.
            If (changed) Then
                SalesItemService.UpdateSalesItemWithTransaction(drug, trans)
            End If

            ' remove the items from existing Combo.
            SalesItemComboService.ComboDeleteAllForSalesItem(drug.SalesItemID, trans)

            ' add the new ones
            For Each comboItem As ComboItemImport In comboCopyRecord.ComboItems
                ' A missing ZoneID becomes Integer.MinValue; an empty SalesItemID or ServiceTypeID
                ' throws, which rolls back the header change and every combo line.
                SalesItemComboService.ComboInsert(comboItemID, comboItem.SalesItemID.Value, _
                   Convert.ToDouble(comboItem.Quantity), _
                   If(comboItem.ZoneID.HasValue, comboItem.ZoneID.Value, Integer.MinValue), comboItem.ServiceTypeID.Value, _
                   trans)
            Next

            Brinofen.Data.DataUtility.CommitTransaction(trans)

            ImportService.LogEvent(String.Format("Import Record #{0}: Combo Item Updated: (Sales Item:{1})", comboCopyRecord.RecordNumber, comboItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, comboCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Combo Item Updated: (Sales Item:{1})", comboCopyRecord.RecordNumber, comboItemID)), _auditLog)

        Catch ex As Exception

            Brinofen.Data.DataUtility.RollbackTransaction(trans)

            ImportService.LogEvent(String.Format("Import Record #{0}: Combo Item Update Failed: (Sales Item:{1}). Error: {2}", comboCopyRecord.RecordNumber, comboItemID, ex.Message), "RecipeImport", ImportService.ImportEvent.Exception, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, comboCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Skip, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Combo Item Update Failed: (Sales Item:{1}). Error: {2}", comboCopyRecord.RecordNumber, comboItemID, ex.Message)), _auditLog)

            ' Same rule as the BOM handler: rethrow only when the policy asks for it, otherwise
            ' continue after logging.
            If ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        comboCopyRecord = Nothing
    End Sub

    ''' <summary>
    ''' Insert or Update a sales item that is linked to an inventory item
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportUpdateStandardLinkedItem(ByVal salesItemID As Long, ByVal importRecord As StandardLinkedItemImport)
        Dim recipeCopyRecord As StandardLinkedItemImport = importRecord

        ' Linked-item records carry no hash; the sales item is made a Standard item linked to one
        ' inventory item, and any class link is cleared.
        Dim existingSalesItem As SalesItem = SalesItemService.GetBySalesItemID_Reader(salesItemID)
        ' Declared Integer: under Option Strict Off a Boolean True converts to -1 and Or keeps it
        ' nonzero, so If changed reads True after any change. Example: 0 Or False = 0, then 0 Or
        ' True = -1, which If treats as True.
        Dim changed As Integer = 0
        changed = changed Or (UpdateValue(existingSalesItem.Type, SalesItem.SalesItemType.Standard.ToString))
        changed = changed Or (UpdateValue(existingSalesItem.InventoryLink, SalesItem.LinkedItemType.Item.ToString))
        ' ItemID.Value throws InvalidOperationException if the record has no inventory item ID;
        ' there is no Try block here, so the exception propagates to the caller of Import.
        changed = changed Or (UpdateValue(existingSalesItem.InventoryLinkID, recipeCopyRecord.ItemID.Value))
        changed = changed Or UpdateValue(existingSalesItem.ItemClassID, CType(Nothing, Long?))

        ' Saved without an explicit transaction and only when a field differs; the update log
        ' below is written either way.
        If changed Then
            SalesItemService.UpdateSalesItem(existingSalesItem)
        End If

        ImportService.LogEvent(String.Format("Import Record #{0}: Standard Linked Item Recipe Updated: (Sales Item:{1}), Inventory Item ID:{2}", recipeCopyRecord.RecordNumber, salesItemID, recipeCopyRecord.ItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, recipeCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Standard Linked Item Recipe Updated: (Sales Item:{1}), Inventory Item ID:{2}", recipeCopyRecord.RecordNumber, salesItemID, recipeCopyRecord.ItemID)), _auditLog)


        recipeCopyRecord = Nothing
    End Sub

    ''' <summary>
    ''' Insert or Update a sales item that is linked to an inventory class
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportUpdateStandardLinkedClass(ByVal salesItemID As Long, ByVal importRecord As StandardLinkedClassImport)

        Dim recipeCopyRecord As StandardLinkedClassImport = importRecord

        ' Mirrors the linked-item handler but links to a class: link type Class, link ID reset to
        ' 0, and ItemClassID taken from the record.
        Dim existingSalesItem As SalesItem = SalesItemService.GetBySalesItemID_Reader(salesItemID)
        Dim changed As Integer = 0
        changed = changed Or (UpdateValue(existingSalesItem.Type, SalesItem.SalesItemType.Standard.ToString))
        changed = changed Or (UpdateValue(existingSalesItem.InventoryLink, SalesItem.LinkedItemType.Class.ToString))
        changed = changed Or UpdateValue(existingSalesItem.InventoryLinkID, CType(Nothing, Long))
        changed = changed Or UpdateValue(existingSalesItem.ItemClassID, recipeCopyRecord.ClassID)

        If changed Then
            SalesItemService.UpdateSalesItem(existingSalesItem)
        End If

        ImportService.LogEvent(String.Format("Import Record #{0}: Standard Linked Class Recipe Updated: (Sales Item:{1}), Inventory Item ID:{2}", recipeCopyRecord.RecordNumber, salesItemID, recipeCopyRecord.ClassID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, recipeCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Standard Linked Class Recipe Updated: (Sales Item:{1}), Inventory Item ID:{2}", recipeCopyRecord.RecordNumber, salesItemID, recipeCopyRecord.ClassID)), _auditLog)

        recipeCopyRecord = Nothing
    End Sub

    ''' <summary>
    ''' Insert or Update a sales item 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportInsertUpdateSalesItemRecipe(ByVal salesItemID As Long, ByVal importRecord As SalesItemRecipeImport)

        Dim recipeCopyRecord As SalesItemRecipeImport = importRecord

        ' Loaded so its RecipeImportHash can decide between replacing the recipe and logging a
        ' skip.
        Dim existingSalesItem As SalesItem = SalesItemService.GetBySalesItemID_Reader(salesItemID, Nothing)
        ' Only a hash different from the stored one leads to a rewrite; equality goes to the Else
        ' branch, which logs a skip and exits.
        If (Not (importRecord.RecordHash.Equals(existingSalesItem.RecipeImportHash))) Then
            Dim trans As SqlTransaction

            trans = Brinofen.Data.DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
            Try

                ' Every existing recipe line, items and classes alike, is removed first; if both
                ' RecipeItems and RecipeClasses are Nothing the recipe ends up empty while the new
                ' hash is still saved.
                SalesItemRecipeService.RecipeDeleteAllForSalesItem(salesItemID, trans)

                If recipeCopyRecord.RecipeItems IsNot Nothing Then
                    ' add the new item(s)
                    For Each salesRecipeItem As RecipeItemImport In recipeCopyRecord.RecipeItems
                        ' Item lines are tagged "Item" and always pass 0 in the slot that class
                        ' lines use for variance analysis; a missing ZoneID is sent as
                        ' Integer.MinValue, and an empty ItemID or ServiceTypeID throws and rolls
                        ' back the whole recipe.
                        SalesItemRecipeService.RecipeInsertALL(salesItemID, "Item", _
                            salesRecipeItem.ItemID.Value, _
                            salesRecipeItem.Description, _
                            0, _
                            salesRecipeItem.RecipeUOM, _
                            Convert.ToDouble(salesRecipeItem.Quantity), 0, _
                            0, _
                            salesRecipeItem.Classification, _
                            Convert.ToDouble(salesRecipeItem.WastePercentage), _
                            If(salesRecipeItem.ZoneID.HasValue, salesRecipeItem.ZoneID.Value, Integer.MinValue), _
                            salesRecipeItem.ServiceTypeID.Value, _
                            trans)

                    Next
                End If

                If recipeCopyRecord.RecipeClasses IsNot Nothing Then
                    ' add the new Class(es)
                    For Each salesRecipeClass As RecipeClassImport In recipeCopyRecord.RecipeClasses
                        SalesItemRecipeService.RecipeInsertALL(salesItemID, "Class", _
                            salesRecipeClass.ClassID.Value, _
                            salesRecipeClass.Description, _
                            If(salesRecipeClass.PerformVarianceAnalysis = "Y", 1, 0), _
                            salesRecipeClass.RecipeUOM, _
                            Convert.ToDouble(salesRecipeClass.Quantity), 0, _
                            0, _
                            salesRecipeClass.Classification, _
                            Convert.ToDouble(salesRecipeClass.WastePercentage), _
                            If(salesRecipeClass.ZoneID.HasValue, salesRecipeClass.ZoneID.Value, Integer.MinValue), _
                            salesRecipeClass.ServiceTypeID.Value, _
                            trans)

                    Next
                End If

                ' The hash is written through the same transaction before commit, so the new lines
                ' and the hash are committed or rolled back together.
                existingSalesItem.RecipeImportHash = importRecord.RecordHash
                SalesItemService.UpdateSalesItemWithTransaction(existingSalesItem, trans, False)

                Brinofen.Data.DataUtility.CommitTransaction(trans)

                ' Done after commit so messages reflect committed recipe lines; the cache is
                ' cleared only before the first message from this provider.
                ClearSalesItemInventoryItemQuantityServiceCalcuationCacheIfThisIsTheFirstMessage()
                SalesItemInventoryItemQuantityService.SendSingleMessage(salesItemID)

                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Recipe Item Updated: (Sales Item:{1})", recipeCopyRecord.RecordNumber, salesItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, recipeCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Sales Recipe Item Updated: (Sales Item:{1})", recipeCopyRecord.RecordNumber, salesItemID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

            Catch ex As Exception

                ' Restores the deleted recipe lines and the previous hash in one step.
                Brinofen.Data.DataUtility.RollbackTransaction(trans)

                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Recipe Item Update Failed: (Sales Item:{1}). Error: {2}", recipeCopyRecord.RecordNumber, salesItemID, ex.Message), "RecipeImport", ImportService.ImportEvent.Exception, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, recipeCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Skip, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Sales Recipe Item Update Failed: (Sales Item:{1}). Error: {2}", recipeCopyRecord.RecordNumber, salesItemID, ex.Message)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")

                If ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        Else
            ' The stored recipe already matches this record, so nothing is written and no quantity
            ' message is sent.
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Recipe Item Not Changed  (Skipped): (Sales Item:{1})", recipeCopyRecord.RecordNumber, salesItemID), "RecipeImport", ImportService.ImportEvent.Update, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, recipeCopyRecord.RecordNumber, ImportService.ImportMessageType.Information, Audit.AuditActionType.Update, ImportService.ImportAuditCategory.Import, String.Format("Import Record #{0}: Sales Recipe Item Skipped: (Sales Item:{1})", recipeCopyRecord.RecordNumber, salesItemID)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            Exit Sub
        End If
        recipeCopyRecord = Nothing
    End Sub

#End Region

#Region "Support"

    ''' <summary>
    ''' Maps common truthy flags to True: Y, A, ACTIVE, TRUE and T compare case-insensitively
    ''' through UCase, while "1" must match exactly. Example: "active" or "t" gives True; "yes", "0"
    ''' or "N" gives False.
    ''' </summary>
    Private Function GetStatusValue(ByVal status As String) As Boolean
        If UCase(status) = "Y" Or status = "1" Or UCase(status) = "A" _
            Or UCase(status) = "ACTIVE" Or UCase(status) = "TRUE" Or UCase(status) = "T" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

    ''' <summary>
    ''' Sets the <paramref name="oldValue"/> to the <paramref name="newValue"/> value if they differ as compared using the pairs <see cref="String.Compare"/> method. 
    ''' </summary>
    ''' <param name="oldValue">Old String value which could be updated to the <paramref name="newValue"/></param>
    ''' <param name="newValue">New String value replace the <paramref name="oldValue"/></param>
    ''' <returns>True if the <paramref name="oldValue"/> was updated with <paramref name="newValue"/></returns>
    Private Function UpdateValue(ByRef oldValue As String, ByVal newValue As String) As Boolean
        ' VB's = on strings treats Nothing and an empty string as equal, so clearing a Nothing
        ' InventoryLink to String.Empty reports no change and does not force a save.
        If (oldValue = newValue) Then
            Return False
        End If

        oldValue = newValue
        Return True
    End Function

    ''' <summary>
    ''' Sets the <paramref name="oldValue"/> to the <paramref name="newValue"/> value if they differ as compared using the pairs = method.
    ''' </summary>
    ''' <param name="oldValue">Old value which could be updated to the <paramref name="newValue"/></param>
    ''' <param name="newValue">New value replace the <paramref name="oldValue"/></param>
    ''' <returns>True if the <paramref name="oldValue"/> was updated with <paramref name="newValue"/></returns>
    Private Function UpdateValue(ByRef oldValue As Long, ByVal newValue As Long) As Boolean
        ' Example: old 0 with new CType(Nothing, Long), which is 0, returns False and leaves the
        ' value alone; old 42 with new 0 sets 0 and returns True.
        If (oldValue = newValue) Then
            Return False
        End If

        oldValue = newValue
        Return True
    End Function


    ''' <summary>
    ''' Sets the <paramref name="oldValue"/> to the <paramref name="newValue"/> value if they differ as compared using the pairs = method.
    ''' </summary>
    ''' <param name="oldValue">Old value which could be updated to the <paramref name="newValue"/></param>
    ''' <param name="newValue">New value replace the <paramref name="oldValue"/></param>
    ''' <returns>True if the <paramref name="oldValue"/> was updated with <paramref name="newValue"/></returns>
    Private Function UpdateValue(ByRef oldValue As Long?, ByVal newValue As Long?) As Boolean
        ' Nullable.Equals treats two Nothing values as equal, so an unchanged empty value is no
        ' change.
        If Nullable.Equals(oldValue, newValue) Then
            Return False
        End If

        ' Example: stored 7 and new Nothing are not equal, so ItemClassID becomes Nothing and the
        ' caller sees a change to save.
        oldValue = newValue
        Return True
    End Function


    ''' <summary>
    ''' As SalesItemInventoryItemQuantityService sends multiple messages for the same item, it functions much faster if
    ''' its internal cache is cleared. It needs to be cleared only once for these recipe imports.
    ''' </summary>
    Private Sub ClearSalesItemInventoryItemQuantityServiceCalcuationCacheIfThisIsTheFirstMessage()
        ' The flag is set right after the first clear, so at most one ClearCalculationCache call
        ' happens per provider instance, however many BOM and recipe records are imported.
        If (Not _salesItemInventoryItemQuantityMessageHasBeenQueued) Then
            SalesItemInventoryItemQuantityService.ClearCalculationCache()
            _salesItemInventoryItemQuantityMessageHasBeenQueued = True
        End If
    End Sub

End Class
