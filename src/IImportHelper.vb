''' <summary>
''' Defines how vendor and transfer records are imported: a map provider that describes the vendor
''' record layout, import providers that store each record, and validators run on records before
''' import. Vendor import maps ten fields by column position, by name and by an XML element tree,
''' builds VendorImport records, and hands each one to the resolved vendor service. Transfer import
''' writes a transfer header and its lines inside one SQL transaction, commits, and then posts the
''' inventory out and in movements. Any failure in that sequence is logged to the process log and
''' the audit list instead of being thrown, and the transfer validator rejects records whose
''' transfer already exists.
''' </summary>
Public Class VendorImportMapProvider
    Inherits ImportMapBaseProvider

    ''' <summary>
    ''' Keys are field names and values are zero-based column positions, so a row's first column is
    ''' VendorCode and its tenth is VendorNumber. Clearing first lets the same dictionary be filled
    ''' again without duplicate-key errors.
    ''' </summary>
    Public Overrides Sub InitialisePositionMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, Integer))
        mapping.Clear()
        mapping.Add("VendorCode", 0)
        mapping.Add("VendorName", 1)
        mapping.Add("PhoneNumber", 2)
        mapping.Add("FaxNumber", 3)
        mapping.Add("ContactName", 4)
        mapping.Add("OrdersEmail", 5)
        mapping.Add("Relationship", 6)
        mapping.Add("VendorType", 7)
        mapping.Add("Rating", 8)
        mapping.Add("VendorNumber", 9)
    End Sub

    ''' <summary>
    ''' Every field maps to a target of the same name.
    ''' </summary>
    Public Overrides Sub InitialiseActionItemMapping(ByVal mapping As System.Collections.Generic.Dictionary(Of String, String))
        mapping.Clear()
        mapping.Add("VendorCode", "VendorCode")
        mapping.Add("VendorName", "VendorName")
        mapping.Add("PhoneNumber", "PhoneNumber")
        mapping.Add("FaxNumber", "FaxNumber")
        mapping.Add("ContactName", "ContactName")
        mapping.Add("OrdersEmail", "OrdersEmail")
        mapping.Add("Relationship", "Relationship")
        mapping.Add("VendorType", "VendorType")
        mapping.Add("Rating", "Rating")
        mapping.Add("VendorNumber", "VendorNumber")
    End Sub

    ''' <summary>
    ''' Each field becomes a Simple String child under a Complex Vendor element that maps to the
    ''' VendorImport data type. LoadXml replaces the whole content of the passed document.
    ''' </summary>
    Public Overrides Sub InitialiseXmlMapping(ByRef mapping As System.Xml.XmlDocument)
        Dim xmlmapping As New System.Text.StringBuilder
        With xmlmapping
            .Append("<Vendor MapsTo=""Vendor"" NodeType=""Element"" ElementType=""Complex"" DataType=""VendorImport"">")
            .Append("   <VendorCode MapsTo=""VendorCode"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorName MapsTo=""VendorName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <PhoneNumber MapsTo=""PhoneNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <FaxNumber MapsTo=""FaxNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <ContactName MapsTo=""ContactName"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <OrdersEmail MapsTo=""OrdersEmail"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Relationship MapsTo=""Relationship"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorType MapsTo=""VendorType"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <Rating MapsTo=""Rating"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("   <VendorNumber MapsTo=""VendorNumber"" NodeType=""Element"" ElementType=""Simple"" DataType=""String"" />")
            .Append("</Vendor>")
        End With
        mapping.LoadXml(xmlmapping.ToString())
    End Sub

    Public Overrides Function CreateEmptyRecord() As BusinessObjects.IImportable
        ' The empty record is built from VendorImport.Empty rather than from a dictionary.
        Return New Brinofen.BusinessObjects.VendorImport(Brinofen.BusinessObjects.VendorImport.Empty)
    End Function

    Public Overrides Function CreateRecord(ByVal dictionary As System.Collections.IDictionary) As BusinessObjects.IImportable
        Return New Brinofen.BusinessObjects.VendorImport(dictionary)
    End Function
End Class

Public Class VendorImportProvider
    Inherits ImportProviderBase

    ''' <summary>
    ''' The default is Basic, and the constructor always overwrites it.
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As MMS.Utilities.ITaskController
    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    Private _processLog As New List(Of String)

    ''' <summary>
    ''' Filled on first use through the VendorService property, so the container is only consulted
    ''' when a record is actually imported.
    ''' </summary>
    Dim _vendorService As Ordering.Services.Interfaces.IVendorService

    Private ReadOnly Property VendorService() As Ordering.Services.Interfaces.IVendorService
        Get
            If _vendorService Is Nothing Then
                _vendorService = Common.IoC.Resolve(Of Ordering.Services.Interfaces.IVendorService)()
            End If
            Return _vendorService
        End Get
    End Property

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, taskController As MMS.Utilities.ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Property AuditLog() As BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property MasterAudit As BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As BusinessObjects.AuditItem)
            _masterAudit = value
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

    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        ' This implicit narrowing throws InvalidCastException if the record is not a VendorImport.
        Dim impItemRecord As Brinofen.BusinessObjects.VendorImport = importRecord
        VendorService.SaveVendorFromImport(impItemRecord)
    End Sub

End Class

Public Class VendorImportValidator
    Inherits BusinessObjects.ValidatorBase

    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean

        ' Every record passes; no checks are made on vendor records.
        Dim success As Boolean = True

        Return success

    End Function
End Class

Public Class TransfersImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As MMS.Utilities.ITaskController

    Private _transferService As Inventory.Data.Interfaces.ITransfersRepository
    ''' <summary>
    ''' Resolved on first read and cached for this provider's lifetime.
    ''' </summary>
    Private ReadOnly Property NewTransferService() As Inventory.Data.Interfaces.ITransfersRepository
        Get
            If _transferService Is Nothing Then
                _transferService = Common.IoC.Resolve(Of Inventory.Data.Interfaces.ITransfersRepository)()
            End If
            Return _transferService
        End Get
    End Property

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, taskController As MMS.Utilities.ITaskController)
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

    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim impItemRecord As Brinofen.BusinessObjects.TransactionTransferImport = importRecord
        ' Everything up to the commit below runs in this ReadCommitted transaction, so a failure
        ' while writing the header or any line undoes all of them.
        Dim transaction As System.Data.SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", System.Data.IsolationLevel.ReadCommitted)
        Dim committed As Boolean = False
        Try
            '...Transfer Header
            Dim objTransfer As New BusinessObjects.TransactionTransfer
            Dim iTransferID As Long
            With objTransfer
                .TransferFromEntityID = impItemRecord.FromEntityID
                .TransferToEntityID = impItemRecord.ToEntityID
                .TransferDate = impItemRecord.TransferDate
                .ReceiveDate = impItemRecord.ReceivedDate
                .Comment = impItemRecord.Comment
                ' CreateDate is in UTC, while the two store date-times are each entity's local
                ' time.
                .CreateDate = DateTime.UtcNow
                .TransferStoreDateTime = EntityService.GetLocalEntityTime(impItemRecord.FromEntityID)
                .ReceiveStoreDateTime = EntityService.GetLocalEntityTime(impItemRecord.ToEntityID)
                ' MasterAudit must be set before Import is called; its user name is recorded as
                ' both sender and receiver.
                .TransferedBy = MasterAudit.UserName
                .ReceivedBy = MasterAudit.UserName

                ' The transfer is written directly in the Received status. The empty argument
                ' leaves that optional parameter at its default, and the returned ID links every
                ' detail line below to this header.
                iTransferID = TransactionTransferService.Insert(objTransfer.TransferFromEntityID, objTransfer.TransferToEntityID, TransactionTransferService.TransferStatus.Received, _
                                                                                objTransfer.TransferDate, objTransfer.ReceiveDate, objTransfer.TransferedBy, objTransfer.ReceivedBy, _
                                                                                objTransfer.TransferStoreDateTime, objTransfer.ReceiveStoreDateTime, , objTransfer.Comment, transaction)

                '...Transfer Detail
                For Each tranLine As Brinofen.BusinessObjects.TransactionTransferDetailImport In impItemRecord.LineItems
                    Dim objDetail As Brinofen.BusinessObjects.TransactionTransferDetail = BusinessObjects.TransactionTransferDetail.Empty
                    objDetail.TransactionTransferID = iTransferID
                    objDetail.ItemID = tranLine.ItemID
                    objDetail.TransferQty = tranLine.TransferQty
                    ' The line cost is the quantity times the unit cost; for example, 4 units at
                    ' 2.50 give 10.00.
                    objDetail.TransferCost = tranLine.TransferQty * tranLine.UnitCost
                    objDetail.TransferUnit1 = tranLine.TransferUnit1
                    objDetail.TransferUnit2 = tranLine.TransferUnit2
                    objDetail.TransferUnit3 = tranLine.TransferUnit3
                    ' Box, inner and inventory-unit quantities are stored as quantities 1 to 3,
                    ' matching units 1 to 3 above.
                    objDetail.TransferQty1 = tranLine.BoxQty
                    objDetail.TransferQty2 = tranLine.InnerQty
                    objDetail.TransferQty3 = tranLine.InventoryUnitQty
                    objDetail.TransferUnitCost = tranLine.UnitCost

                    TransactionTransferService.InsertDetail(objDetail.TransactionTransferID, objDetail.ItemID, objDetail.TransferQty, objDetail.TransferCost, _
                        objDetail.TransferUnit1, objDetail.TransferUnit2, objDetail.TransferUnit3, objDetail.TransferQty1, objDetail.TransferQty2, objDetail.TransferQty3, objDetail.TransferUnitCost, transaction)

                Next
            End With
            Data.DataUtility.CommitTransaction(transaction)
            ' The flag stops the catch block from rolling back a transaction that is already
            ' committed.
            committed = True
            ' The inventory movements run outside the transaction. If either one throws, the
            ' transfer rows stay stored and only the error is logged.
            InventoryProcessing.TransferOut(iTransferID, objTransfer.TransferFromEntityID, objTransfer.TransferDate, objTransfer.TransferedBy, objTransfer.TransferStoreDateTime, objTransfer.Comment)
            InventoryProcessing.TransferIn(iTransferID, objTransfer.TransferToEntityID, objTransfer.ReceiveDate, objTransfer.TransferedBy, objTransfer.ReceiveStoreDateTime)
        Catch ex As Exception
            If Not committed Then Data.DataUtility.RollbackTransaction(transaction)
            ' The exception is not rethrown: the failure is written to the process log and also
            ' added to the audit list as a failed Add of a Transfer record, so the caller's loop
            ' carries on.
            ImportService.LogEvent(String.Format("Record #{0} : Failed to add records with error:{1}", impItemRecord.RecordNumber, ex.Message), String.Format("Transfers Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.ErrorEvent, _processLog, _logLevel, _taskController _
                , New BusinessObjects.AuditDataImport(0, _masterAudit.AuditID, impItemRecord.RecordNumber, BusinessObjects.AuditDataImport.RecordType.Transfer, BusinessObjects.AuditDataImport.Action.Add, BusinessObjects.AuditDataImport.Result.Fail, String.Format("Record #{0} : Failed to add records with error:{1}", impItemRecord.RecordNumber, ex.Message)) _
                , _auditLog, ImportService.ImportLoggingLevel.Basic, "")
        End Try

    End Sub

End Class

Public Class TransfersImportValidator
    Inherits BusinessObjects.ValidatorBase

    Private _transactionTransferRepository As Inventory.Data.Interfaces.ITransactionTransferRepository

    Public ReadOnly Property TransactionTransferRepository() As Inventory.Data.Interfaces.ITransactionTransferRepository
        Get
            If _transactionTransferRepository Is Nothing Then
                _transactionTransferRepository = Common.IoC.Resolve(Of Inventory.Data.Interfaces.ITransactionTransferRepository)()
            End If
            Return _transactionTransferRepository
        End Get
    End Property

    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean

        Dim success As Boolean = True

        ' An implicit cast; a target that is not a TransactionTransferImport throws
        ' InvalidCastException.
        Dim impItemRecord As Brinofen.BusinessObjects.TransactionTransferImport = target

        ' A duplicate is not thrown as an error; it is recorded on the record's ValidationErrors,
        ' and the method returns False.
        If (TransactionTransferRepository.CheckTransferExists(target)) Then
            impItemRecord.ValidationErrors.Add(New BusinessObjects.MxEvent(BusinessObjects.MxEvent.EventType.ErrorEvent, String.Format("Import Record #{0}: The Transfer already exists from store {1} with TransferDate {2}  to store {3} with ReceivedDate {4} ", impItemRecord.RecordNumber, impItemRecord.FromStoreNumber, impItemRecord.TransferDate, impItemRecord.ToStoreNumber, impItemRecord.ReceivedDate)))
            success = False
        End If

        Return success

    End Function
End Class
