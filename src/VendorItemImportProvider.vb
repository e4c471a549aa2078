' Turns flat import rows into vendor item records, then inserts, updates or deletes the matching
' stored vendor item for each one. VendorItemImportMapProvider gives three field maps (column
' position, action item name and XML). Its CreateRecord builds a VendorItemImport and fills in
' vendor, item and stock take unit IDs plus default dates and flags.
' VendorItemImportProvider.Import finds the stored vendor item by vendor ID and vendor item code,
' then chooses insert, update or delete. Each outcome is written to the process log and the audit
' log under MasterAudit, which must be set before Import runs. Import also stores a configuration
' flag that RunPostImport later reads.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.Core.Inventory
Imports Brinofen.Services.Interfaces
Imports System.Text
Imports RENVATEC.Utilities

Public Class VendorItemImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Populating straight after construction means every record made here already has its lookup
    ''' IDs and defaults before it reaches the provider.
    ''' </summary>
    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As IImportable
        Dim vendorItemImport As New VendorItemImport(dictionary)
        PopulateRecordInternals(vendorItemImport)
        Return vendorItemImport
    End Function

    ''' <summary>
    ''' The map is cleared first because Dictionary.Add throws on a duplicate key, so calling this
    ''' twice on the same dictionary stays valid. Each field gets its zero-based column: VendorPrice
    ''' is the sixth column (index 5). Positions run without gaps from 0 to 21, so a new field goes
    ''' at 22 or every later index has to shift.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As Dictionary(Of String, Integer))
        With mapping
            .Clear()
            .Add("VendorCode", 0)
            .Add("ItemCode", 1)
            .Add("VendorItemCode", 2)
            .Add("VendorDescription", 3)
            .Add("PurchaseUnit", 4)
            .Add("VendorPrice", 5)
            .Add("IntroductionDate", 6)
            .Add("DiscontinueDate", 7)
            .Add("AutoUpdateEntityPrice", 8)
            .Add("AutoUpdateEntityUnit", 9)
            .Add("Operation", 10)
            .Add("VendorDistributionCenterCode", 11)
            .Add("EntityDiscontinueDateOverrideEnabled", 12)
            .Add("EntityDiscontinueDateOverridden", 13)
            .Add("PurchaseUnitTranslation", 14)
            .Add("BillingVendorCode", 15)
            .Add("MinOrderQty", 16)
            .Add("MaxOrderQty", 17)
            .Add("PerformStockCount", 18)
            .Add("StockTakeInner", 19)
            .Add("SetCostToLastPurchasePrice", 20)
            .Add("ReplacedVendorItemCode", 21)
        End With
    End Sub

    ''' <summary>
    ''' Every action item name maps to the identical property name, so renaming a record property
    ''' means changing both sides here. It is cleared for the same duplicate-key reason as the
    ''' position map.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As Dictionary(Of String, String))
        With mapping
            .Clear()
            .Add("VendorCode", "VendorCode")
            .Add("ItemCode", "ItemCode")
            .Add("VendorItemCode", "VendorItemCode")
            .Add("VendorDescription", "VendorDescription")
            .Add("PurchaseUnit", "PurchaseUnit")
            .Add("VendorPrice", "VendorPrice")
            .Add("IntroductionDate", "IntroductionDate")
            .Add("DiscontinueDate", "DiscontinueDate")
            .Add("AutoUpdateEntityPrice", "AutoUpdateEntityPrice")
            .Add("AutoUpdateEntityUnit", "AutoUpdateEntityUnit")
            .Add("Operation", "Operation")
            .Add("VendorDistributionCenterCode", "VendorDistributionCenterCode")
            .Add("EntityDiscontinueDateOverrideEnabled", "EntityDiscontinueDateOverrideEnabled")
            .Add("EntityDiscontinueDateOverridden", "EntityDiscontinueDateOverridden")
            .Add("PurchaseUnitTranslation", "PurchaseUnitTranslation")
            .Add("BillingVendorCode", "BillingVendorCode")
            .Add("MinOrderQty", "MinOrderQty")
            .Add("MaxOrderQty", "MaxOrderQty")
            .Add("PerformStockCount", "PerformStockCount")
            .Add("StockTakeInner", "StockTakeInner")
            .Add("SetCostToLastPurchasePrice", "SetCostToLastPurchasePrice")
            .Add("ReplacedVendorItemCode", "ReplacedVendorItemCode")
        End With
    End Sub

    ''' <summary>
    ''' The root element describes the list of VendorItemImport records, and each child names the
    ''' property it fills in MapsTo and its type in DataType. Dates are DateTime, the price is
    ''' Decimal, the order quantities are Double and EntityDiscontinueDateOverridden is Integer; the
    ''' Y/N flags stay String. These 22 fields match the two other maps, so a new field must be
    ''' added in all three.
    ''' </summary>
    Public Overloads Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xml As New StringBuilder
        With xml
            .Append("<VendorItem MapsTo=""VendorItem"" NodeType=""Element"" ElementType=""Complex"" DataType=""List (Of VendorItemImport)"">")
            .Append("<VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<ItemCode MapsTo=""ItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<VendorItemCode MapsTo=""VendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<VendorDescription MapsTo=""VendorDescription"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<PurchaseUnit MapsTo=""PurchaseUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<VendorPrice MapsTo=""VendorPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""Decimal"" />")
            .Append("<IntroductionDate MapsTo=""IntroductionDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("<DiscontinueDate MapsTo=""DiscontinueDate"" NodeType=""Element"" ElementType=""Simple"" DataType=""DateTime"" />")
            .Append("<AutoUpdateEntityPrice MapsTo=""AutoUpdateEntityPrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<AutoUpdateEntityUnit MapsTo=""AutoUpdateEntityUnit"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<Operation MapsTo=""Operation"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<VendorDistributionCenterCode MapsTo=""VendorDistributionCenterCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<EntityDiscontinueDateOverrideEnabled MapsTo=""EntityDiscontinueDateOverrideEnabled"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<EntityDiscontinueDateOverridden MapsTo=""EntityDiscontinueDateOverridden"" NodeType=""Element"" ElementType=""Simple"" DataType=""Integer"" />")
            .Append("<PurchaseUnitTranslation MapsTo=""PurchaseUnitTranslation"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<BillingVendorCode MapsTo=""BillingVendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<MinOrderQty MapsTo=""MinOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("<MaxOrderQty MapsTo=""MaxOrderQty"" NodeType=""Element"" ElementType=""Simple"" DataType=""Double"" />")
            .Append("<PerformStockCount MapsTo=""PerformStockCount"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<StockTakeInner MapsTo=""StockTakeInner"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<SetCostToLastPurchasePrice MapsTo=""SetCostToLastPurchasePrice"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("<ReplacedVendorItemCode MapsTo=""ReplacedVendorItemCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</VendorItem>")
        End With
        ' LoadXml replaces whatever the passed document held, and it throws XmlException if the
        ' built text is not well-formed.
        mapping.LoadXml(xml.ToString)
    End Sub

    ''' <summary>
    ''' Unlike CreateRecord, this skips PopulateRecordInternals, so the empty record gets no lookup
    ''' IDs and no defaults.
    ''' </summary>
    Public Overrides Function CreateEmptyRecord() As IImportable
        Return New VendorItemImport(VendorItemImport.Empty)
    End Function

    ''' <summary>
    ''' DirectCast throws InvalidCastException for any other IImportable. Each lookup is skipped for
    ''' a null or empty code, and an unmatched code leaves the ID unset. A bad vendor code therefore
    ''' does not fail here; it fails later when the provider reads VendorID.Value.
    ''' </summary>
    Public Overrides Sub PopulateRecordInternals(ByVal importRecord As IImportable)
        Dim importable As VendorItemImport = DirectCast(importRecord, VendorItemImport)

        If Not String.IsNullOrEmpty(importable.VendorCode) Then
            Dim vendor As Vendor = VendorService.GetVendorByVendorCode(importable.VendorCode)
            If vendor IsNot Nothing Then
                importable.VendorID = vendor.VendorID
            End If
        End If

        If Not String.IsNullOrEmpty(importable.ItemCode) Then
            ' InventoryUnit is taken from the same matched item as ItemID, so the two always come
            ' from one item.
            Dim item As Item = ItemService.GetByItemCode_Reader(importable.ItemCode, Nothing)
            If item IsNot Nothing Then
                importable.ItemID = item.ItemID
                importable.InventoryUnit = item.InventoryUnit
            End If
        End If

        If Not String.IsNullOrEmpty(importable.StockTakeInner) Then
            ' The stock take inner is matched by unit name. If no unit matches, StockTakeInnerID
            ' stays unset, which InsertVendorItem turns into UomNotSpecified and UpdateVendorItem
            ' treats as keeping the existing inner unit.
            Dim unit As UnitOfMeasure = UnitOfMeasureService.GetByUomName(importable.StockTakeInner, Nothing)
            If unit IsNot Nothing Then
                importable.StockTakeInnerID = unit.UnitOfMeasureID
            End If
        End If

        ' A missing introduction date, marked by the DATETIME_NULL sentinel, becomes the date on
        ' which the record is populated.
        If importable.IntroductionDate = MxConstants.DATETIME_NULL Then
            importable.IntroductionDate = DateTime.Today
        End If

        ' Only dates strictly after 6 June 2079 are cleared. For example, 31 December 2099 becomes
        ' DateTime.MinValue, while 6 June 2079 itself is kept.
        Dim maxDiscDate As New DateTime(2079, 6, 6)
        If importable.DiscontinueDate > maxDiscDate Then
            importable.DiscontinueDate = DateTime.MinValue
        End If

        ' Empty auto-update flags default to "Y", so price and unit auto-update are on unless the
        ' file says otherwise. Later code compares with "Y" exactly, so "y" or any other text
        ' counts as off.
        If String.IsNullOrEmpty(importable.AutoUpdateEntityPrice) Then
            importable.AutoUpdateEntityPrice = "Y"
        End If

        If String.IsNullOrEmpty(importable.AutoUpdateEntityUnit) Then
            importable.AutoUpdateEntityUnit = "Y"
        End If

        ' Cost-to-last-purchase-price defaults to off, so the update path keeps the imported price
        ' unless the file asks for "Y".
        If String.IsNullOrEmpty(importable.SetCostToLastPurchasePrice) Then
            importable.SetCostToLastPurchasePrice = "N"
        End If

    End Sub

End Class


''' <summary>
''' Applies one populated VendorItemImport at a time to the stored vendor items, and logs each
''' insert, update or delete to the shared process and audit logs.
''' </summary>
Public Class VendorItemImportProvider 
    Inherits ImportProviderBase

#Region "Constructor"
    ''' <summary>
    ''' Both values are passed to every ImportService.LogEvent call this provider makes.
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        Me._logLevel = logLevel
        Me._taskController = taskController
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Every audit entry is stamped with _masterAudit.AuditID, so a NullReferenceException follows
    ''' if MasterAudit is still Nothing when a record is logged. _auditLog stays Nothing until
    ''' AuditLog is assigned.
    ''' </summary>
    Private _masterAudit As AuditItem
    Private _auditLog As AuditDataImportList
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController

#Region "Import Log Level"
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return Me._logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            Me._logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this swaps the list instance, and later log calls append to the new list rather than
    ''' the old one.
    ''' </summary>
    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return Me._processLog
        End Get
        Set(ByVal value As List(Of String))
            Me._processLog = value
        End Set
    End Property

    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return Me._auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
            Me._auditLog = value
        End Set
    End Property

    Public Overrides Property MasterAudit() As AuditItem
        Get
            Return Me._masterAudit
        End Get
        Set(ByVal value As AuditItem)
            Me._masterAudit = value
        End Set
    End Property
#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' The configuration flag is re-read on every record, so RunPostImport sees the value from the
    ''' last Import call. If no record was imported, the flag keeps its default False.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)

        ' determine whether or not to update the SKU of entity items based on this vendor
        Me._updateEntityItemFromVendor = ConfigurationService.GetConfigurationBoolean(Brinofen.BusinessObjects.ConfigurationEnum.IxretecEntityItemDefaultByVendor, 0)

        Dim importable As VendorItemImport = DirectCast(importRecord, VendorItemImport)
        ImportInsertUpdateVendorItem(importable)
    End Sub

    ''' <summary>
    ''' Written by Import and read only by RunPostImport, so it links the per-record pass to the
    ''' post-import step.
    ''' </summary>
    Private _updateEntityItemFromVendor As Boolean

    ''' <summary>
    ''' Builds a new VendorItem from the record. VendorID, ItemID and PurchaseUnitID are read with
    ''' .Value, so each must hold a value or an InvalidOperationException is thrown.
    ''' </summary>
    Private Sub InsertVendorItem(ByVal importRecord As VendorItemImport)

        Dim vendorItem As New Brinofen.BusinessObjects.VendorItem

        With importRecord

            ' The restricted order flag will get set if a non-inventory item is added to a
            ' list managed by the workingOrderItem.  This means that a facility will not be
            ' able to place a purchase order on this item.
            vendorItem.RestrictedOrder = False

            vendorItem.VendorID = .VendorID.Value
            ' The VendorCode property of the stored vendor item holds the vendor's own item code
            ' from the import, not the vendor code.
            vendorItem.VendorBin = ""
            vendorItem.VendorCode = .VendorItemCode

            ' by either setting this to UomNotSpecified or to the stock take inner, it will ensure that these items are not listed in the stock count
            ' module based on price search.
            If .StockTakeInnerID.HasValue Then
                vendorItem.InnerUnitID = .StockTakeInnerID.Value
            Else
                vendorItem.InnerUnitID = MxConstants.UomNotSpecified
            End If
            vendorItem.MaxOrderQty = .MaxOrderQty
            vendorItem.MinOrderQty = .MinOrderQty
            vendorItem.ItemID = .ItemID.Value

            vendorItem.VendorDescription = .VendorDescription

            vendorItem.PurchaseUnitID = .PurchaseUnitID.Value

            vendorItem.IntroductionDate = .IntroductionDate
            vendorItem.DiscontinueDate = .DiscontinueDate

            ' A zero price leaves VendorPrice at the new object's default, while any non-zero
            ' value, negative included, is copied.
            If .VendorPrice <> 0 Then
                vendorItem.VendorPrice = .VendorPrice
            End If

            ' The second = is a comparison, so the property gets True only for exactly "Y".
            vendorItem.SetCostToLastPurchasePrice = .SetCostToLastPurchasePrice = "Y"

            vendorItem.InsertVendorEntityItem_VendorItemCode = importRecord.InsertVendorEntityItem_VendorItemCode

            ' This uses vendorItem.InnerUnitID as set above rather than the raw record value. With
            ' no stock take inner that is UomNotSpecified, which makes mode "A" return False.
            vendorItem.PerformStockCount = SetPerformStockCount(.UpdateVendorEntityItem_PerformStockCount, .PerformStockCount, vendorItem.InnerUnitID, vendorItem.PurchaseUnitID)

            vendorItem.AddUOMMapping_PurchaseUnit = importRecord.AddUOMMapping_PurchaseUnit
            vendorItem.DefaultToReportingUnit_PurchaseUnit = importRecord.DefaultToReportingUnit_PurchaseUnit
            vendorItem.UpdateEntityItem_PurchaseUnit = importRecord.UpdateEntityItem_PurchaseUnit
            vendorItem.UpdateEntityItem_StockTakeInner = importRecord.UpdateEntityItem_StockTakeInner
        End With
        ' Logging comes after the insert, so the message reports VendorItemID as it stands once
        ' InsertVendorItemForImport has run.
        VendorItemService.InsertVendorItemForImport(vendorItem)
        ' The same text goes to the process log and to an audit entry coded Import_Insert, at
        ' Basic level.
        ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Item Inserted: (VendorItemID:{1})", importRecord.RecordNumber, vendorItem.VendorItemID), "VendorItemImport", ImportService.ImportEvent.Info, Me._processLog, Me._logLevel, Me._taskController, New AuditDataImport(0, Me._masterAudit.AuditID, importRecord.RecordNumber, CType(Audit.AuditEventType.DataImport, Int16), CType(Audit.AuditEntryType.Import_Action, Int16), CType(Audit.AuditEntryCode.Import_Insert, Int16), String.Format("Import Record #{0}: Vendor Item Inserted: (VendorItemID:{1})", importRecord.RecordNumber, vendorItem.VendorItemID)), Me._auditLog, ImportService.ImportLoggingLevel.Basic, "")

    End Sub

    ''' <summary>
    ''' Overwrites the matched stored vendor item with the imported values. VendorID, ItemID and
    ''' PurchaseUnitID must hold values, as on insert. VendorBin is left as stored.
    ''' </summary>
    Private Sub UpdateVendorItem(ByVal importRecord As VendorItemImport, ByVal existingVendorItem As VendorItem)

        With importRecord
            existingVendorItem.VendorCode = .VendorItemCode
            existingVendorItem.VendorID = .VendorID.Value
            existingVendorItem.ItemID = .ItemID.Value
            existingVendorItem.VendorDescription = .VendorDescription
            existingVendorItem.PurchaseUnitID = .PurchaseUnitID.Value

            ' As on insert, a zero imported price keeps the stored price instead of writing zero.
            If .VendorPrice <> 0 Then
                existingVendorItem.VendorPrice = .VendorPrice
            End If

            existingVendorItem.MinOrderQty = .MinOrderQty
            existingVendorItem.MaxOrderQty = .MaxOrderQty
            existingVendorItem.SetCostToLastPurchasePrice = .SetCostToLastPurchasePrice = "Y"
            ' With the flag on, the price is fetched again by the same vendor ID and vendor item
            ' code that found this record. That replaces the imported price with the stored one:
            ' stored 10, imported 12 with "Y" ends at 10.
            If existingVendorItem.SetCostToLastPurchasePrice Then
                Dim derivedVI As VendorItem = VendorItemService.ListByVendorIDVendorCode(.VendorID.Value, .VendorItemCode)
                ' in case this item is not set in Vendor Catalog Page, use vender item's vendorPrice instead.
                existingVendorItem.VendorPrice = derivedVI.VendorPrice
            End If
            existingVendorItem.IntroductionDate = .IntroductionDate
            existingVendorItem.DiscontinueDate = .DiscontinueDate

            ' Both are comparisons with "Y", so the defaults of "Y" from PopulateRecordInternals
            ' turn these on.
            existingVendorItem.UpdateEntityPrice = .AutoUpdateEntityPrice = "Y"
            existingVendorItem.UpdateEntityUnit = .AutoUpdateEntityUnit = "Y"
            ' Only a resolved stock take inner other than UomNotSpecified replaces the stored
            ' inner unit. An unset value keeps the existing unit, whereas an insert would write
            ' UomNotSpecified.
            If Not .StockTakeInnerID Is Nothing Then
                If .StockTakeInnerID.Value <> MxConstants.UomNotSpecified Then
                    If Not .StockTakeInnerID.Value.Equals(existingVendorItem.InnerUnitID) Then
                        existingVendorItem.InnerUnitID = .StockTakeInnerID.Value
                    End If
                End If
            End If

            ' This runs after the inner unit is settled and after PurchaseUnitID has taken the
            ' imported value, so mode "A" compares the units being saved.
            existingVendorItem.PerformStockCount = SetPerformStockCount(.UpdateVendorEntityItem_PerformStockCount, .PerformStockCount, existingVendorItem.InnerUnitID, existingVendorItem.PurchaseUnitID)

            ' Only the update path copies ReplacedVendorItemCode; InsertVendorItem does not set
            ' it.
            existingVendorItem.ReplacedVendorItemCode = .ReplacedVendorItemCode

            ' The restricted order flag will get set if a non-inventory item is added to a
            ' list managed by the workingOrderItem.  This means that a facility will not be
            ' able to place a purchase order on this item.
            existingVendorItem.RestrictedOrder = False

            ' The update copies every entity-item flag the record holds, while the insert copies
            ' only some of them.
            existingVendorItem.AddUOMMapping_PurchaseUnit = .AddUOMMapping_PurchaseUnit
            existingVendorItem.DefaultToReportingUnit_PurchaseUnit = .DefaultToReportingUnit_PurchaseUnit
            existingVendorItem.InsertVendorEntityItem_VendorItemCode = .InsertVendorEntityItem_VendorItemCode
            existingVendorItem.UpdateFromItem_PurchaseUnit = .UpdateFromItem_PurchaseUnit
            existingVendorItem.UpdateVendorEntityItem_DiscontinueDate = .UpdateVendorEntityItem_DiscontinueDate
            existingVendorItem.UpdateVendorEntityItem_PerformStockCount = .UpdateVendorEntityItem_PerformStockCount
            existingVendorItem.UpdateVendorEntityItem_PurchaseUnit = .UpdateVendorEntityItem_PurchaseUnit
            existingVendorItem.UpdateVendorEntityItem_ReplacedVendorItemCode = .UpdateVendorEntityItem_ReplacedVendorItemCode
            existingVendorItem.UpdateVendorEntityItem_SetCostToLastPurchasePrice = .UpdateVendorEntityItem_SetCostToLastPurchasePrice
            existingVendorItem.UpdateVendorEntityItem_StockTakeInner = .UpdateVendorEntityItem_StockTakeInner
            existingVendorItem.UpdateEntityItem_PurchaseUnit = .UpdateEntityItem_PurchaseUnit
            existingVendorItem.UpdateEntityItem_StockTakeInner = .UpdateEntityItem_StockTakeInner

        End With

        VendorItemService.UpdateVendorItemForImport(existingVendorItem)
        ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Item Updated: (VendorItemID:{1})", importRecord.RecordNumber, existingVendorItem.VendorItemID), "VendorItemImport", ImportService.ImportEvent.Info, Me._processLog, Me._logLevel, Me._taskController, New AuditDataImport(0, Me._masterAudit.AuditID, importRecord.RecordNumber, CType(Audit.AuditEventType.DataImport, Int16), CType(Audit.AuditEntryType.Import_Action, Int16), CType(Audit.AuditEntryCode.Import_Update, Int16), String.Format("Import Record #{0}: Vendor Item Updated: (VendorItemID:{1})", importRecord.RecordNumber, existingVendorItem.VendorItemID)), Me._auditLog, ImportService.ImportLoggingLevel.Basic, "")
    End Sub

    ''' <summary>
    ''' The entity item lookup runs inside a ReadCommitted transaction. The matching vendor entity
    ''' items are only listed in the log message and are not deleted here.
    ''' </summary>
    Private Sub DeleteVendorItem(ByVal importRecord As VendorItemImport, ByVal existingVendorItem As VendorItem)
        With importRecord
            Dim tx As SqlClient.SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
            Try
                ' Print a warning message in log if there is corrsponding VendorEntityItems that should have been deleted
                Dim vendorEntityItemList As VendorEntityItemList = VendorEntityItemService.GetListByVendorIDItemIDVendorItemCode(.VendorID.Value, .ItemID.Value, .VendorItemCode, tx)
                Dim vendorEntityItemWarningMessage As String = ""
                ' For entity item IDs 7 and 9 the text ends "(7;9;)", with a semicolon after each
                ' ID.
                If vendorEntityItemList.Count > 0 Then
                    vendorEntityItemWarningMessage = "The following VendorEntityItemIDs should have been deleted as well: ("
                    For Each vEI As VendorEntityItem In vendorEntityItemList
                        vendorEntityItemWarningMessage &= vEI.VendorEntityItemID & ";"
                    Next
                    vendorEntityItemWarningMessage &= ")"
                End If

                ' The log entry is written only when DeleteWithTrigger reports more than zero
                ' rows. If it reports zero, the transaction still commits and nothing is logged.
                If VendorItemService.DeleteWithTrigger(existingVendorItem, "VendorItem import deletion") > 0 Then
                    ImportService.LogEvent(String.Format("Import Record #{0}: Vendor Item Deleted: (VendorItemID:{1}). {2}", .RecordNumber, existingVendorItem.VendorItemID, vendorEntityItemWarningMessage), "VendorItemImport", ImportService.ImportEvent.Info, Me._processLog, Me._logLevel, Me._taskController, New AuditDataImport(0, Me._masterAudit.AuditID, .RecordNumber, CType(Audit.AuditEventType.DataImport, Int16), CType(Audit.AuditEntryType.Import_Action, Int16), CType(Audit.AuditEntryCode.Import_Update, Int16), String.Format("Import Record #{0}: Vendor Item Deleted: (VendorItemID:{1}). {2}", importRecord.RecordNumber, existingVendorItem.VendorItemID, vendorEntityItemWarningMessage)), Me._auditLog, ImportService.ImportLoggingLevel.Basic, "")
                End If
                DataUtility.CommitTransaction(tx)
            Catch ex As Exception
                DataUtility.RollbackTransaction(tx)
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    ImportService.LogEvent(String.Format("Import Record #{0}: VendorItem Delete Failed: (VendorItemID: {1}); VendorID: {2}; ItemID: {3}; VendorCode: {4}", .RecordNumber, existingVendorItem.VendorItemID, .VendorID, .ItemID, .VendorCode), "VendorEntityItemImport", ImportService.ImportEvent.Error, Me._processLog, Me._logLevel, Me._taskController, New AuditDataImport(0, Me._masterAudit.AuditID, .RecordNumber, CType(Audit.AuditEventType.DataImport, Int16), CType(Audit.AuditEntryType.Import_Failure, Int16), CType(Audit.AuditEntryCode.Update_Error, Int16), String.Format("Import Record #{0}: VendorItem Delete Failed: (VendorItemID: {1}); VendorID: {2}; ItemID: {3}; VendorCode: {4}", .RecordNumber, existingVendorItem.VendorItemID, .VendorID, .ItemID, .VendorCode)), Me._auditLog, ImportService.ImportLoggingLevel.Basic, "")
                    Throw
                End If
            End Try
        End With
    End Sub

    ''' <summary>
    ''' packSize gets the inner unit ID and baseUnit the purchase unit ID. If the update flag is off
    ''' the result is False whatever the text says. "Y" gives True and "N" gives False. With "A", an
    ''' inner unit of 0 or UomNotSpecified gives False; inner 5 with purchase 3 gives True; inner 3
    ''' with purchase 3 gives False. Any other text, including empty or lowercase, gives False.
    ''' </summary>
    Private Function SetPerformStockCount(ByVal updateVendorEntityItem_performStockCount As Boolean, ByVal performStockCount As String, ByVal packSize As Short, ByVal baseUnit As Short) As Boolean

        If Not updateVendorEntityItem_performStockCount Then
            Return False
        End If
        If performStockCount = "Y" Then
            Return True
        ElseIf performStockCount = "N" Then
            Return False
        ElseIf performStockCount = "A" Then
            If packSize = 0 OrElse packSize = MxConstants.UomNotSpecified Then
                Return False
            End If
            Return baseUnit <> packSize
        End If

        Return False

    End Function

    Private Sub ImportInsertUpdateVendorItem(ByVal importRecord As VendorItemImport)
        With importRecord

            ' The key is vendor ID plus vendor item code, not item code. A row with the same key
            ' but a different ItemCode therefore updates the existing record's ItemID rather than
            ' inserting a new one. VendorID.Value throws if the vendor code was not resolved.
            Dim existingVendorItem As VendorItem = VendorItemService.ListByVendorIDVendorCode(.VendorID.Value, .VendorItemCode)

            ' "D" goes to delete only when a match was found; with no match there is nothing to
            ' delete. Any other Operation value inserts when there is no match and updates when
            ' there is one.
            If .Operation = "D" Then
                If existingVendorItem IsNot Nothing Then
                    DeleteVendorItem(importRecord, existingVendorItem)
                End If
            ElseIf existingVendorItem Is Nothing Then
                InsertVendorItem(importRecord)
            Else
                UpdateVendorItem(importRecord, existingVendorItem)
            End If

        End With
    End Sub

#End Region

#Region "Post Import"
    ''' <summary>
    ''' None of the parameters are used; the step depends only on the flag left by the last Import
    ''' call.
    ''' </summary>
    Public Overrides Sub RunPostImport(ByVal auditID As Long, ByVal esl As ExecutionStatusList, ByVal importClassSet As DataImportClassSet, ByVal dataImportTask As DataImportTask, ByVal executingUser As BusinessUser, ByVal newSourceFilePaths As System.Collections.Generic.List(Of String))
        If Me._updateEntityItemFromVendor Then
            ' Since a single vendor item cannot be uploaded in Entity Catalog page, if adding vendorItem 
            ' by import, entity item needs to auto update based on this vendor item.
            ' If Not updated due to something unexpected, we can still update it here.
            EntityItemRepository.UpdateAllEntityItemsUOMFromVendor()
        End If
    End Sub
#End Region

End Class
