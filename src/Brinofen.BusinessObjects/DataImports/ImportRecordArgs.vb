Namespace Global.Brinofen.BusinessObjects.DataImports

    Public Class ImportRecordArgs

        Public Property InsertedImportRecordDict As String
        Public Property UpdatedImportRecordDict As String
        Public Property SuccessImportRecordDict As String
        Public Property ProcessLog As String
        Public Property ImportReference As String
        Public Property ValidationMode As Boolean
        Public Property FailedImportRecordDict As String
        Public Property WarningImportRecordDict As String
        Public Property ImportRecordList As String
        Public Property RecordCount As Integer
        Public Property SuccessCount As Integer
        Public Property Validator As String
        Public Property LogLevel As ImportLoggingLevel
        Public Property TaskController As String
        Public Property MasterAudit As AuditItem

    End Class

End Namespace
