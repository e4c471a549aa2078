Imports Brinofen.BusinessObjects
Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces
Imports Brinofen.Core.Services
Imports Brinofen.Core.Services.Interfaces
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
''' <summary>
''' Inserts or updates one sales item category per record, matched by category code together
''' with department code.
''' </summary>
Public Class SalesItemCategoryImportProvider
    Inherits ImportProviderBase

#Region "Member variables"
    ''' <summary>
    ''' the master audit
    ''' </summary>
    Dim _masterAudit As AuditItem
    ''' <summary>
    ''' The audit log
    ''' </summary>
    Dim _auditLog As AuditDataImportList
    ''' <summary>
    ''' The process log
    ''' </summary>
    Private _processLog As New List(Of String)
    ''' <summary>
    ''' The log level
    ''' </summary>
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    ''' <summary>
    ''' The task controller for running in the task engine mode
    ''' </summary>
    Private _taskController As RENVATEC.Utilities.ITaskController
#End Region

#Region "Constructor "
    ''' <summary>
    ''' Constructor
    ''' Instnatiate a new provider object with the given logging level
    ''' </summary>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub
#End Region

#Region "Public properties"

    ''' <summary>
    ''' The log level
    ''' </summary>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' The process log
    ''' </summary>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
    End Property

    ''' <summary>
    ''' The data import audit log
    ''' </summary>
    Public Overrides Property AuditLog() As Brinofen.BusinessObjects.AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property


    ''' <summary>
    ''' gets or sets the master audit
    ''' </summary>
    Public Overrides Property MasterAudit() As Brinofen.BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As Brinofen.BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Import the given import record
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        ' CType throws InvalidCastException for any other record type.
        Dim tmpImportRecord As SalesItemCategoryImport = CType(importRecord, SalesItemCategoryImport)
        ImportInsertUpdateSalesItemCategory(tmpImportRecord)
    End Sub


    ''' <summary>
    '''  Import the sales item category by updating or creating a new one 
    ''' </summary>
    Private Sub ImportInsertUpdateSalesItemCategory(ByVal importRecord As SalesItemCategoryImport)
        With importRecord
            ' MasterAudit must be set before Import, because both branches read its AuditID.
            ' The match uses both codes, so the same category code under a different
            ' department code takes the insert branch as a separate category.
            Dim itemSalesCat As SalesItemCategory = SalesItemService.GetSalesItemCategoryByCategoryDepartment(.SalesItemCategoryCode, .SalesItemDeptCode)
            If Not itemSalesCat Is Nothing Then

                ' An update overwrites description, POS department code, sort code and status
                ' from the file. The two codes used for matching are left as stored.
                itemSalesCat.CategoryDescription = .Description
                itemSalesCat.PosDepartmentCode = .PosDepartmentCode
                itemSalesCat.CategorySortCode = .SortCode
                itemSalesCat.CategoryStatus = GetStatusValue(.Status)
                ItemSalesCategoryService.Update(itemSalesCat)

                'Log
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Category Updated. ", .RecordNumber), _
                String.Format("Sales Item Category Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
                 New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Update, _
                     String.Format("Import Record #{0}: Sales Item Category Updated. ", .RecordNumber)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            Else

                'Insert the sales item category record
                ItemSalesCategoryService.InsertImport(.PosDepartmentCode, .SalesItemCategoryCode, .Description, GetStatusValue(.Status), 0, .SortCode, .SalesItemDeptID.Value)

                'Log
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Item Category Inserted. ", .RecordNumber), _
              String.Format("Sales Item Category Import on {0}", DateTime.UtcNow.ToString), ImportService.ImportEvent.Success, _processLog, _logLevel, _taskController, _
               New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, EntityTypeEnum.BusinessCalendar, ImportLogLevel.Basic, ImportActionEnum.Insert, _
                   String.Format("Import Record #{0}: Sales Item Category Inserted. ", .RecordNumber)), _auditLog, ImportService.ImportLoggingLevel.Basic, "")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Converts the status into a value that can be saved.
    ''' </summary>
    Private Function GetStatusValue(ByVal status As String) As Integer
        ' Letters are compared case-insensitively: "y", "A", "Active", "true", "T" and "1"
        ' give 1, and anything else, such as "N" or "0", gives 0. "1" is compared exactly, so
        ' " 1" gives 0. Or evaluates every comparison rather than stopping at the first match.
        If UCase(status) = "Y" Or _
        status = "1" Or _
        UCase(status) = "A" Or _
        UCase(status) = "ACTIVE" Or _
        UCase(status) = "TRUE" Or _
        UCase(status) = "T" _
        Then Return 1

        Return 0
    End Function
End Class
