' Imports one sales item master record into the sales item store. When no item has the record's
' item code, a new item is inserted; otherwise only the fields that differ are copied over and the
' item is saved. Each outcome is reported through ImportService.LogEvent to both the process log
' and the audit log, under the audit header held in MasterAudit, so MasterAudit must be assigned
' before Import is called. After the save, the method can update the per-entity in-use status. It
' then reloads the item through a second, inventory-side service to add, replace or remove its
' product cost classification.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AccountsReceivable
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Interfaces
Imports Brinofen.BusinessObjects.Settings
Imports Brinofen.BusinessObjects.Utilities
Imports Brinofen.Common
Imports Brinofen.Extensions
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports RENVATEC.Utilities




Public Class SalesItemMasterImportProvider : Inherits ImportProviderBase

    ''' <summary>
    ''' Audit header for the whole import run. Every AuditDataImport row built below reads its
    ''' AuditID, so a Nothing value makes the first log call throw.
    ''' </summary>
    Private _masterAudit As AuditItem

    ''' <summary>
    ''' Collection of audit rows that is handed to every LogEvent call. Each event appends its row
    ''' through it.
    ''' </summary>
    Private _auditLog As AuditDataImportList

    ''' <summary>
    ''' Accumulates text log lines across all records this provider imports. It starts as an empty
    ''' list, so logging works even if the ProcessLog setter is never used.
    ''' </summary>
    Private _processLog As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Threshold passed to LogEvent together with each event's own level, which is always Normal
    ''' here. The constructor replaces the Basic default.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic

    ''' <summary>
    ''' Not used here apart from being passed through to every LogEvent call.
    ''' </summary>
    Private _taskController As ITaskController

    Private _salesItemService As ISalesItemService

    Private _productCostClassificationService As IProductCostClassificationService

    ''' <summary>
    ''' Resolved from IoC on first access and then cached, so one instance serves every record. This
    ''' is the inventory-side service used only for the cost classification step, not the service
    ''' that looks up, inserts and updates the item.
    ''' </summary>
    Private ReadOnly Property SalesItemServiceWrapper As ISalesItemService
        Get
            If _salesItemService Is Nothing Then
                _salesItemService = IoC.Resolve(Of ISalesItemService)
            End If
            Return _salesItemService
        End Get
    End Property

    ''' <summary>
    ''' Same lazy resolve-and-cache pattern. It serves classification lookups by name.
    ''' </summary>
    Private ReadOnly Property ProductCostClassificationService As IProductCostClassificationService
        Get
            If _productCostClassificationService Is Nothing Then
                _productCostClassificationService = IoC.Resolve(Of IProductCostClassificationService)
            End If
            Return _productCostClassificationService
        End Get
    End Property

    ''' <summary>
    ''' Takes the logging threshold and task controller that every later LogEvent call receives.
    ''' MasterAudit and AuditLog still have to be set through their properties before importing.
    ''' </summary>
    Public Sub New(logLevel As ImportService.ImportLoggingLevel, taskController As ITaskController)
        MyBase.New
        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Property LogLevel As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog As List(Of String)
        Get
            Return _processLog
        End Get
        Set
            _processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set
            _auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit As AuditItem
        Get
            Return _masterAudit
        End Get
        Set
            _masterAudit = value
        End Set
    End Property

    ''' <summary>
    ''' Entry point for one record. The assignment below relies on implicit narrowing, so a record
    ''' that is not a SalesItemMasterImport fails at runtime with a cast error.
    ''' </summary>
    Public Overrides Sub Import(importRecord As IImportable)

        Dim itemImport As SalesItemMasterImport

        itemImport = importRecord
        ImportInsertUpdateSalesItemMaster(itemImport)

    End Sub

    ''' <summary>
    ''' Upserts the item and then handles status and cost classification in that order. The
    ''' classification step reloads by SalesItemID, so it depends on the insert or update having run
    ''' first.
    ''' </summary>
    Private Sub ImportInsertUpdateSalesItemMaster(importRecord As SalesItemMasterImport)

        Dim myItem As SalesItemMasterImport = importRecord
        Dim isNew As Boolean = false
        Dim hasChanged As Boolean = false

        ' The item code is the only match key. When nothing is found, the record becomes an
        ' insert.
        Dim item As Brinofen.BusinessObjects.SalesItem = SalesItemService.GetBySalesItemCode(myItem.ItemCode, Nothing)
        If item Is Nothing Then
            item = new Brinofen.BusinessObjects.SalesItem()
            isNew = True
            'Set some default values
            item.InventoryLink = ""
            ' Inventory link and cost fields are never compared below, so these defaults only take
            ' effect on insert and are never overwritten for existing items.
            item.InventoryLinkID = 0
            item.BaseCost = 0
            item.WastageCost = 0
            item.PackagingCost = 0
            item.LabourCost = 0
            item.SalesUnitCost = 0

        End If

        ' Each block below copies a field only when it differs and sets hasChanged. For a new item
        ' the flag is irrelevant, because isNew alone selects the insert.
        If item.ItemCode <> myItem.ItemCode Then
            item.ItemCode = myItem.ItemCode
            hasChanged = True
        End If

        If item.Description <> myItem.Description Then
            item.Description = myItem.Description
            hasChanged = True
        End If

        If item.Type <> myItem.ItemType Then
            item.Type = myItem.ItemType
            hasChanged = True
        End If

        ' Group, department and category use .Value, so the import record must carry all three
        ' IDs. A missing one throws before anything is saved.
        If item.GroupID <> myItem.ItemGroupID.Value Then
            item.GroupID = myItem.ItemGroupID.Value
            hasChanged = True
        End If

        If item.SalesItemDeptID <> myItem.ItemDepartmentID.Value Then
            item.SalesItemDeptID = myItem.ItemDepartmentID.Value
            hasChanged = True
        End If

        If item.SalesCategoryID <> myItem.ItemCategoryID.Value Then
            item.SalesCategoryID = myItem.ItemCategoryID.Value
            hasChanged = True
        End If

        If item.SalesUnit <> myItem.SellingUOM Then
            item.SalesUnit = myItem.SellingUOM
            hasChanged = True
        End If

        ' SellingAmount is converted with CDbl for both the comparison and the assignment, so
        ' equality is tested as Double.
        If item.SalesUnitAmount <> CDbl(myItem.SellingAmount) Then
            item.SalesUnitAmount = CDbl(myItem.SellingAmount)
            hasChanged = True
        End If

        If item.SalesUnitPrice <> myItem.UnitSellingPrice Then
            item.SalesUnitPrice = myItem.UnitSellingPrice
            hasChanged = True
        End If

        If item.Barcode <> myItem.Barcode Then
            item.Barcode = myItem.Barcode
            hasChanged = True
        End If

        If item.Brand_Make <> myItem.BrandMake Then
            item.Brand_Make = myItem.BrandMake
            hasChanged = True
        End If

        If item.Flavour_Model <> myItem.Flavour Then
            item.Flavour_Model = myItem.Flavour
            hasChanged = True
        End If

        If item.ItemSize <> myItem.Size Then
            item.ItemSize = myItem.Size
            hasChanged = True
        End If

        ' Treats Nothing and 0 as equal. For example, a stored Nothing against an imported 0
        ' counts as unchanged and keeps Nothing, while a stored 5 against an imported Nothing
        ' counts as a change and stores Nothing.
        If item.BrandID.GetValueOrDefault(0) <> myItem.BrandID.GetValueOrDefault(0) Then
            item.BrandID = myItem.BrandID
            hasChanged = True
        End If

        'Save (INSERT/UPDATE) the sales item
        If isNew Then
            ' The added, updated and unchanged branches each build the same message twice, once
            ' for the text log and once for the audit row. The audit rows differ only in their
            ' numeric codes.
            SalesItemService.AddSalesItem(item, false)
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Added: (SalesItemID:{1}, ItemCode:{2}, Description:{3})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 1, String.Format("Import Record #{0}: Sales Item Added: (SalesItemID:{1}, ItemCode:{2}, Description:{3})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
        ElseIf hasChanged Then
            SalesItemService.UpdateSalesItem(item, false)
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 2, String.Format("Import Record #{0}: Sales Item Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
        Else
            ' Records with no differences are still logged, so every imported record leaves an
            ' audit row.
            ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Same as Record in Database: (SalesItemID:{1}, ItemCode:{2}, Description:{3}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 3, 2, String.Format("Import Record #{0}: Sales Item Same as Record in Database: (SalesItemID:{1}, ItemCode:{2}, Description:{3}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
        End If

        ' Runs only when Status is non-empty and the validator found the entity-update directive
        ' on the Status field. Failures are caught and logged as errors, so the cost
        ' classification step still runs.
        If Not string.IsNullOrEmpty(myItem.Status) AndAlso myItem.UpdateEntitySalesItemStatus Then
            Try
                ' The free-text status is reduced to 1 or 0 by GetStatusValue before being
                ' applied.
                EntitySalesItemService.UpdateInUse(item.SalesItemID, GetStatusValue(myItem.Status), myItem.CountryCode, Nothing)
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Entity Statuses Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, Status:{4}, CountryCode:{5})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.Status, myItem.CountryCode), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 2, String.Format("Import Record #{0}: Sales Item Entity Statuses Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, Status:{4}, CountryCode:{5})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.Status, myItem.CountryCode)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
            Catch ex As Exception
                ImportService.LogEvent(String.Format("Import Record #{0}: Error occured updating the Entity Statuses: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, Status:{4}, CountryCode:{5}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.Status, myItem.CountryCode), "SalesItemMasterImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 4, 2, String.Format("Import Record #{0}: Error occured updating the Entity Statuses: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, Status:{4}, CountryCode:{5}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.Status, myItem.CountryCode)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
            End Try

        End If

        'Handle the updating of ProductCostClassificationDescription for the SalesItem
        Dim itemDetails As Brinofen.Inventory.BusinessObjects.SalesItem = SalesItemServiceWrapper.GetById(item.SalesItemID)
        ' An existing link is either replaced or removed. When there is no link, one is created
        ' only if the record names a classification.
        If itemDetails.SalesItemProductCostClassification IsNot Nothing Then
            'there are two options here:
            'There is already a SalesItemProductCostClassification:
            '-if in the import there is a ProductCostClassification then assign it to the SalesItemProductCostClassification.ProductCostClassification
            '-if there is no ProductCostClassification then delete the SalesItemProductCostClassification.ProductCostClassification
            If Not String.IsNullOrEmpty(myItem.ProductCostClassificationDescription) Then
                'Assign the imported ProductCostClassification to the SalesItem
                Try
                    ' Non-empty names were already checked with NameExists by the validator, so
                    ' GetByName is expected to find a match.
                    itemDetails.SalesItemProductCostClassification.ProductCostClassification = ProductCostClassificationService.GetByName(myItem.ProductCostClassificationDescription)
                    SalesItemServiceWrapper.Save(itemDetails)
                    ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item ProductCostClassification Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 2, String.Format("Import Record #{0}: Sales Item ProductCostClassification Updated: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                Catch ex As Exception
                    ImportService.LogEvent(String.Format("Import Record #{0}: Error occured updating the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription), "SalesItemMasterImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 4, 2, String.Format("Import Record #{0}: Error occured updating the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                End Try

            Else
                'Delete the ProductCostClassification from the SalesItemProductCostClassification
                Try
                    ' The link is dropped by removing it from the classification's own collection
                    ' of links, and the item is then saved. The item's reference to the link is
                    ' not cleared here.
                    itemDetails.SalesItemProductCostClassification.ProductCostClassification.SalesItemProductCostClassifications.Remove(itemDetails.SalesItemProductCostClassification)
                    SalesItemServiceWrapper.Save(itemDetails)
                    ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item ProductCostClassification Deleted: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null)", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 3, String.Format("Import Record #{0}: Sales Item ProductCostClassification Deleted: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null)", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                Catch ex As Exception
                    ImportService.LogEvent(String.Format("Import Record #{0}: Error occured deleting the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription), "SalesItemMasterImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 4, 3, String.Format("Import Record #{0}: Error occured deleting the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification: Null) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                End Try

            End If

        Else
            'there is no SalesItemProductCostClassification:
            '-if in the import there is a ProductCostClassification then assign it to the SalesItemProductCostClassification.ProductCostClassification
            '-if there is no ProductCostClassification then nothing needs to be done
            If Not String.IsNullOrEmpty(myItem.ProductCostClassificationDescription) Then
                'Add a ProductCostClassification to the SalesItem
                Try

                    ' The new link points to both the reloaded item and the named classification
                    ' before it is attached to the item and saved.
                    Dim newClassification = New Brinofen.Inventory.BusinessObjects.SalesItemProductCostClassification()
                    newClassification.SalesItem = itemDetails
                    newClassification.ProductCostClassification = ProductCostClassificationService.GetByName(myItem.ProductCostClassificationDescription)
                    itemDetails.SalesItemProductCostClassification = newClassification

                    SalesItemServiceWrapper.Save(itemDetails)
                    ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item ProductCostClassification Added: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription), "SalesItemMasterImport", ImportService.ImportEvent.Information, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 1, 1, String.Format("Import Record #{0}: Sales Item ProductCostClassification Added: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4})", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                Catch ex As Exception
                    ' Only this error text appends the exception's stack trace, and only to the
                    ' process-log message, not to the audit row.
                    ImportService.LogEvent(String.Format("Import Record #{0}: Error occured adding the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4} The stacktrace was: {5}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription,ex.StackTrace), "SalesItemMasterImport", ImportService.ImportEvent.Error, _processLog, _logLevel, _taskController, New AuditDataImport(0, _masterAudit.AuditID, myItem.RecordNumber, 3, 4, 1, String.Format("Import Record #{0}: Error occured adding the ProductCostClassification: (SalesItemID:{1}, ItemCode:{2}, Description:{3}, ProductCostClassification:{4}) ", myItem.RecordNumber, item.SalesItemID, item.ItemCode, item.Description, myItem.ProductCostClassificationDescription)), _auditLog, ImportService.ImportLoggingLevel.Normal, "")
                End Try

            End If

        End If

        ' Clears the local reference only. The caller's record object is unaffected.
        myItem = Nothing

    End Sub

    ''' <summary>
    ''' Maps a status string to 1 or 0. Y, A, ACTIVE, TRUE and T match in any case, and "1" matches
    ''' exactly; anything else gives 0, for example "active" gives 1 while "Yes" or "N" gives 0.
    ''' </summary>
    Private Function GetStatusValue(status As String) As Byte

        If UCase(status) = "Y" Or status = "1" Or UCase(status) = "A" Or UCase(status) = "ACTIVE" Or UCase(status) = "TRUE" Or UCase(status) = "T" Then
            Return CType(1, Byte)
        Else
            Return CType(0, Byte)
        End If

    End Function

End Class
