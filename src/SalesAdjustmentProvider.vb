' Checks sales adjustment import records and stores them. The validator reads the lookup results
' and amounts already held on a record. On any failed check it adds an error event and returns
' False, and it fills in a missing discount as zero. The provider passes a record to
' TransactionSummaryService.InsertImportAdjustment and reports the outcome through
' ImportService.LogEvent into a shared process log and audit list. MasterAudit must be assigned on
' the provider before Import is called, because every outcome builds an audit entry from its
' AuditID.
Imports Brinofen.BusinessObjects

''' <summary>
''' Holds the logging state from its caller and turns the numeric insert result into a logged event:
''' a positive result or -2 is logged and accepted, and any other result is logged and then thrown.
''' </summary>
Public Class SalesAdjustmentImportProvider
    Inherits ImportProviderBase

#Region " Fields "
    ''' <summary>
    ''' Starts as Nothing, but every branch of the insert dereferences its AuditID, so the
    ''' MasterAudit property must be set first or a NullReferenceException follows.
    ''' </summary>
    Dim _masterAudit As AuditItem
    ''' <summary>
    ''' Passed unchanged to each LogEvent call, and it stays Nothing unless the AuditLog property is
    ''' assigned.
    ''' </summary>
    Dim _auditLog As AuditDataImportList
    ''' <summary>
    ''' Created empty with the provider. The ProcessLog getter returns this same list object, so
    ''' entries LogEvent adds to it are visible to anyone holding the reference, and the setter
    ''' swaps in another list for later calls.
    ''' </summary>
    Dim _processLog As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Defaults to Basic, but the only constructor always overwrites it with the caller's level.
    ''' </summary>
    Dim _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Dim _taskController As RENVATEC.Utilities.ITaskController
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Both arguments are kept as given and forwarded to every LogEvent call; the audit item and
    ''' audit list are not set here and must come through the properties.
    ''' </summary>
    Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As RENVATEC.Utilities.ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub

#End Region

#Region " Properties "
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
            _processLog = value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter pass the reference straight through, so the list given here is the one
    ''' each audit entry is handed to.
    ''' </summary>
    Public Overrides Property AuditLog() As AuditDataImportList
        Get
            Return _auditLog
        End Get
        Set(ByVal value As AuditDataImportList)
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

#End Region

#Region " Methods "
    ''' <summary>
    ''' DirectCast throws InvalidCastException if the record is any IImportable other than a
    ''' SalesAdjustmentImport.
    ''' </summary>
    Public Overrides Sub Import(ByVal importRecord As IImportable)

        Dim salvage As SalesAdjustmentImport = DirectCast(importRecord, SalesAdjustmentImport)

        ImportInsertUpdateSalesAdjustment(salvage)

    End Sub

    ''' <summary>
    ''' The service call and all logging run inside the With block, so the dotted members below are
    ''' the record's RecordNumber, StoreNumber, BusinessDay, DaySegment and ServiceType.
    ''' </summary>
    Private Sub ImportInsertUpdateSalesAdjustment(ByVal importRecord As SalesAdjustmentImport)
        With importRecord
            ' The service's return code chooses the branch: a positive value is logged as
            ' inserted, -2 as a duplicate, and anything else (for example 0 or -1) as not
            ' inserted.
            Dim result As Integer = TransactionSummaryService.InsertImportAdjustment(importRecord)

            ' Each branch builds the same text twice, once as the process-log message and once
            ' inside a new AuditDataImport tied to the master audit ID and record number. Basic is
            ' passed as the event's own level next to the provider's current _logLevel.
            If result > 0 Then
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Adjustment  Data Item Inserted. (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                                                        .RecordNumber, _
                                                                                        .StoreNumber, _
                                                                                        .BusinessDay, _
                                                                                        .DaySegment, _
                                                                                        .ServiceType), _
                                                        String.Format("Sales Adjustment Data Import on {0}", DateTime.UtcNow.ToString()), _
                                                        ImportService.ImportEvent.DataItemInserted, _processLog, _logLevel, _taskController, _
                                                        New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, _
                                                        AuditDataImport.ImportWarningMsg.WarningRecordWasImported, _
                                                        AuditDataImport.RecordStatusRecordImported, _
                                                        AuditDataImport.RecordTypeRecordDetailData, _
                                                        String.Format("Import Record #{0}: Sales Adjustment Data Item Inserted. (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                                        .RecordNumber, _
                                                                        .StoreNumber, _
                                                                        .BusinessDay, _
                                                                        .DaySegment, _
                                                                        .ServiceType)), _
                                                        _auditLog, _
                                                        ImportService.ImportLoggingLevel.Basic, _
                                                        "")
            ElseIf result = -2 Then
                ' A duplicate is only logged; no exception is raised, so Import returns normally
                ' just as it does after an insert.
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Adjustment  Data Item NOT Inserted as it is a duplicate.  (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                                        .RecordNumber, _
                                                                        .StoreNumber, _
                                                                        .BusinessDay, _
                                                                        .DaySegment, _
                                                                        .ServiceType), _
                                        String.Format("Sales Adjustment Data Import on {0}", DateTime.UtcNow.ToString()), _
                                        ImportService.ImportEvent.DataItemInserted, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, _
                                        .RecordNumber, _
                                        AuditDataImport.ImportWarningMsg.WarningRecordWasImported, _
                                        AuditDataImport.RecordStatusRecordImported, _
                                        AuditDataImport.RecordTypeRecordDetailData, _
                                        String.Format("Import Record #{0}: Sales Adjustment  Data Item NOT Inserted as it is a duplicate. (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                        .RecordNumber, _
                                                        .StoreNumber, _
                                                        .BusinessDay, _
                                                        .DaySegment, _
                                                        .ServiceType)), _
                                        _auditLog, _
                                        ImportService.ImportLoggingLevel.Basic, _
                                        "")
            Else
                ' A rejected row is also written to the process log and audit trail, so no record
                ' passes through without an entry, and then fails, so the import counts it as an
                ' error.
                ImportService.LogEvent(String.Format("Import Record #{0}: Sales Adjustment Data Item NOT Inserted.  (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                                        .RecordNumber, _
                                                                        .StoreNumber, _
                                                                        .BusinessDay, _
                                                                        .DaySegment, _
                                                                        .ServiceType), _
                                        String.Format("Sales Adjustment Data Import on {0}", DateTime.UtcNow.ToString()), _
                                        ImportService.ImportEvent.DataItemInserted, _processLog, _logLevel, _taskController, _
                                        New AuditDataImport(0, _masterAudit.AuditID, .RecordNumber, _
                                        AuditDataImport.ImportWarningMsg.WarningRecordWasImported, _
                                        AuditDataImport.RecordStatusRecordImported, _
                                        AuditDataImport.RecordTypeRecordDetailData, _
                                        String.Format("Import Record #{0}: Sales Adjustment  Data Item NOT Inserted. (Store Number : {1}, Business Day : {2}, Day Segment : {3}, Service Type : {4}.)", _
                                                        .RecordNumber, _
                                                        .StoreNumber, _
                                                        .BusinessDay, _
                                                        .DaySegment, _
                                                        .ServiceType)), _
                                        _auditLog, _
                                        ImportService.ImportLoggingLevel.Basic, _
                                        "")
                ' Raised only after the entry is logged, and it carries the record number so the
                ' caller knows which row failed; a -2 result never reaches here.
                Throw New ApplicationException(String.Format("Import Record #{0}: sales adjustment could not be inserted.", .RecordNumber))

            End If
        End With
    End Sub

#End Region

End Class

#Region " Validator "
''' <summary>
''' Reads lookup results already stored on the record (EntityID, AdjustmentDateTime, the fiscal
''' fields and the reason and service type IDs), treating Long.MinValue, Integer.MinValue,
''' Decimal.MinValue and DATETIME_NULL as missing values.
''' </summary>
Public Class SalesAdjustmentImportValidator
    Inherits ValidatorBase
#Region " Constructors "
    Sub New()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Each failed check sets result to False and appends its own error, and the checks from the
    ''' reason onward still run, so one record can collect several errors. Warnings add an event
    ''' without changing the result.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim result As Boolean = True

        ' DirectCast throws InvalidCastException for any other IValidatable type.
        With DirectCast(target, SalesAdjustmentImport)

            Dim eventType As MxEvent.EventType
            ' Formatted once with the current culture's short date pattern and reused in every
            ' message.
            Dim formattedBusinessDay As String = .BusinessDay.ToShortDateString()

            ' An unresolved store skips the trading-day check and, because result is then False,
            ' the fiscal-period block below as well, so a bad store yields one store error instead
            ' of extra trading-day errors.
            If .EntityID = Long.MinValue Then

                result = False
                eventType = MxEvent.EventType.Error
                .ValidationErrors.Add(New MxEvent(eventType, _
                                                  String.Format("Import Record #{0}: The Store Number {1} is invalid ", _
                                                                        .RecordNumber, _
                                                                        .StoreNumber)))

            Else

                ' A null adjustment time means no trading day matched. The message names the day
                ' segment only when one was supplied, because with no segment only the store and
                ' business day could be at fault.
                If .AdjustmentDateTime = RENVATEC.Utilities.MxConstants.DATETIME_NULL Then
                    result = False
                    If (Not String.IsNullOrEmpty(.DaySegment)) Then
                        eventType = MxEvent.EventType.Error
                        .ValidationErrors.Add(New MxEvent(eventType, _
                                                          String.Format("Import Record #{0}: Either day segment '{1}' is invalid, or no trading day exists for store number '{2}' and business day {3} ", _
                                                                            .RecordNumber, _
                                                                            .DaySegment, _
                                                                            .StoreNumber, _
                                                                            formattedBusinessDay)))
                    Else
                        eventType = MxEvent.EventType.Error
                        .ValidationErrors.Add(New MxEvent(eventType, _
                                                          String.Format("Import Record #{0}: No trading day information exists for store number '{1}' for business day {2} ", _
                                                                            .RecordNumber, _
                                                                            .StoreNumber, _
                                                                            formattedBusinessDay)))

                    End If

                End If

            End If

            ' Runs only when the store and trading day passed, so its single combined message is
            ' never added on top of those errors.
            If (result) Then

                ' all this shouldn't ever be in question...just don't rely on the proc
                If (String.IsNullOrEmpty(.FiscalYear) OrElse .PeriodNo = Integer.MinValue) Then
                    result = False
                End If

                If (.StartDate = RENVATEC.Utilities.MxConstants.DATETIME_NULL OrElse .EndDate = RENVATEC.Utilities.MxConstants.DATETIME_NULL) Then
                    result = False
                End If

                ' Result was True on entry to this block, so False here can only come from the
                ' fiscal year, period, start date or end date checks just above.
                If Not result Then
                    eventType = MxEvent.EventType.Error
                    .ValidationErrors.Add(New MxEvent(eventType, _
                                                  String.Format("Import Record #{0}: No trading day information exists for store number '{1}' for business day {2} ", _
                                                                    .RecordNumber, _
                                                                    .StoreNumber, _
                                                                    formattedBusinessDay)))
                End If

            End If

            ' Reason and service type are optional: blank text skips the check, while text whose
            ' ID stayed Integer.MinValue is rejected as unknown.
            If (Not String.IsNullOrEmpty(.AdjustmentReason)) Then
                If .AdjustmentReasonID = Integer.MinValue Then
                    result = False
                    eventType = MxEvent.EventType.Error
                    .ValidationErrors.Add(New MxEvent(eventType, _
                                                      String.Format("Import Record #{0}: Invalid adjustment reason '{1}' for store number '{2}' and business day {3} ", _
                                                                        .RecordNumber, _
                                                                        .AdjustmentReason, _
                                                                        .StoreNumber, _
                                                                        formattedBusinessDay)))
                End If

            End If

            If (Not String.IsNullOrEmpty(.ServiceType)) Then
                If .ServiceTypeID = Integer.MinValue Then
                    result = False
                    eventType = MxEvent.EventType.Error
                    .ValidationErrors.Add(New MxEvent(eventType, _
                                                      String.Format("Import Record #{0}: Invalid service type '{1}' for store number '{2}' and business day {3} ", _
                                                                        .RecordNumber, _
                                                                        .ServiceType, _
                                                                        .StoreNumber, _
                                                                        formattedBusinessDay)))
                End If
            End If

            ' A missing discount becomes 0 on the record itself, so the caller sees the changed
            ' value. This runs before the checks below, so a missing discount counts as zero in
            ' the all-zero test and is never required. Gross sales, tax and transaction count get
            ' no default, and any one of them missing fails the record.
            If .Discounts = Decimal.MinValue Then
                .Discounts = 0D
            End If

            ' No Defaults
            If (.GrossSales = Decimal.MinValue OrElse .Tax = Decimal.MinValue OrElse .TransactionCount = Integer.MinValue) Then
                result = False
                eventType = MxEvent.EventType.Error
                .ValidationErrors.Add(New MxEvent(eventType, _
                                                  String.Format("Import Record #{0}: One of the required values (Gross Sales, Tax or Transaction Count) is missing for store number '{1}' for business day {2}", _
                                                                    .RecordNumber, _
                                                                    .StoreNumber, _
                                                                    formattedBusinessDay)))

            Else
                ' all the supplied values are zeros
                If (.GrossSales = 0D AndAlso _
                    .Tax = 0D AndAlso _
                    .Discounts = 0D AndAlso _
                    .TransactionCount = 0) Then

                    ' A warning only, so result is not changed. For example, GrossSales 0, Tax 0,
                    ' TransactionCount 0 and a missing Discounts value (set to 0 above) raise this
                    ' warning, and with otherwise valid lookups Validate still returns True.
                    eventType = MxEvent.EventType.Warning
                    .ValidationErrors.Add(New MxEvent(eventType, _
                                                      String.Format("Import Record #{0}: All values are zero for store number '{1}' for business day {2}", _
                                                                    .RecordNumber, _
                                                                    .StoreNumber, _
                                                                    formattedBusinessDay)))
                End If
            End If
        End With

        ' True only if no error branch ran; warnings on their own leave it True.
        Return result
    End Function
#End Region
End Class
#End Region
