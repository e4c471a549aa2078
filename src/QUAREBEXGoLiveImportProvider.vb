' Applies a go-live change to one store for each import record. The store's EntityID, the record's
' CHANGE_AMT and the date of the next Monday are passed to an ICFAGoLiveData instance resolved
' from the IoC container. The Monday is worked out from the local date at the moment each record
' is imported. The audit and log fields are only stored and exposed through properties.
Imports Brinofen.QUAREBEX.BusinessObjects
Imports Brinofen.QUAREBEX.Data.Interfaces
Imports Brinofen.Common
Imports RENVATEC.Utilities
Imports Brinofen.Accounts.Data.Interfaces

Public Class QUAREBEXGoLiveImportProvider
    Inherits ImportProviderBase

    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.BASIC
    Private _taskController As ITaskController

    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        MyBase.New()

        _logLevel = logLevel
        _taskController = taskController
    End Sub

    Public Overrides Sub Import(ByVal importRecord As Brinofen.BusinessObjects.IImportable)
        Dim impGoLive As QUAREBEXGoLiveImport = importRecord
        ' This is computed again for each record, from the current date.
        Dim nextMonday As Date = GetNextMonday()
        Dim quarebexGoLiveData As ICFAGoLiveData = IoC.Resolve (Of ICFAGoLiveData)
        quarebexGoLiveData.UpdateStoreForGoLive(impGoLive.EntityID, nextMonday, impGoLive.CHANGE_AMT, Nothing)	 

    End Sub

    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property


    ''' <summary>
    ''' The result is always 1 to 7 days after today. DayOfWeek counts Sunday as 0, so diff is 1 on
    ''' Sunday (tomorrow) and 0 on Monday (7 days ahead). On Wednesday diff is -2, which adds 5
    ''' days.
    ''' </summary>
    Private Function GetNextMonday() As Date
        Dim NextMonday As Date
        Dim d As Date = Date.Today
        Dim currentDayOfWeek As Integer = CInt(Date.Today.DayOfWeek)
        Dim diff As Integer = 1 - currentDayOfWeek
        ' Only Sunday gives a positive diff, so every other day, Monday included, takes the 7 +
        ' diff branch. For example, Saturday gives 1 - 6 = -5 and 7 - 5 = 2 days ahead.
        If (diff > 0) Then
            NextMonday = d.AddDays(diff)
        Else
            NextMonday = d.AddDays(7 + diff)
        End If
        Return NextMonday
    End Function

#Region "Properties"

    Public Overrides Property ProcessLog() As List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As List(Of String))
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

End Class
