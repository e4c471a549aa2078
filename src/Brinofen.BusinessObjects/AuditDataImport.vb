Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' One line of a data import's audit log, kept under the import's master audit item. The three
    ''' codes after the record number say what kind of line it is, how it went and what was done;
    ''' each import names them with its own enum.
    ''' </summary>
    <Serializable()>
    Public Class AuditDataImport

        Public Const RecordStatusRecordImported As Integer = 1
        Public Const RecordTypeRecordDetailData As Integer = 1

        Public Enum AuditDataImportType
            Detail = 1
        End Enum

        Public Enum AuditDataImportLevel
            Success = 1
            Warning = 2
            [Error] = 3
        End Enum

        Public Enum AuditDataImportCode
            Information = 1
            DataImport = 2
        End Enum

        Public Enum DataAction
            Insert = 1
        End Enum

        Public Enum DataTag
            StockCount = 1
            ProcessMessage = 2
        End Enum

        Public Enum DataTagAction
            Add = 1
        End Enum

        Public Enum ImportWarningMsg
            WarningRecordWasImported = 1
        End Enum

        Public Enum eImportCategory
            Unknown = 0
        End Enum

        Public Enum eImportAuditStatus
            StatusChanged = 1
            [Error] = 2
        End Enum

        Public Enum eImportStage
            Unknown = 0
        End Enum

        ' The transfers import's names for the same codes as ImportService's DataImportType,
        ' ImportOperation and DataImportEventType.
        Public Enum RecordType
            Transfer = 3
        End Enum

        Public Enum Action
            Add = 1
        End Enum

        Public Enum Result
            Fail = 4
        End Enum

        Public Property AuditDataImportID As Long
        Public Property AuditID As Long
        Public Property RecordNumber As Integer
        Public Property DataImportTypeID As Integer
        Public Property DataImportEventTypeID As Integer
        Public Property DataImportOperationID As Integer
        Public Property AuditDetails As String
        Public Property DataImportType As Short
        Public Property ImportTypeOverflow As Integer

        ''' <summary>The import type stored with the line: the overflow type when one is set.</summary>
        Public ReadOnly Property ImportType As Integer
            Get
                Return If(ImportTypeOverflow <> 0, ImportTypeOverflow, DataImportType)
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal auditDataImportID As Long, ByVal auditID As Long, ByVal recordNumber As Integer,
                       ByVal dataImportTypeID As Integer, ByVal dataImportEventTypeID As Integer,
                       ByVal dataImportOperationID As Integer, ByVal auditDetails As String)
            Me.AuditDataImportID = auditDataImportID
            Me.AuditID = auditID
            Me.RecordNumber = recordNumber
            Me.DataImportTypeID = dataImportTypeID
            Me.DataImportEventTypeID = dataImportEventTypeID
            Me.DataImportOperationID = dataImportOperationID
            Me.AuditDetails = auditDetails
        End Sub

        Public Sub New(ByVal record As IDataRecord)
            AuditDataImportID = ReadField(record, "AuditDataImportID")
            AuditID = ReadField(record, "AuditID")
            RecordNumber = ReadField(record, "RecordNumber")
            DataImportTypeID = ReadField(record, "DataImportTypeID")
            DataImportEventTypeID = ReadField(record, "DataImportEventTypeID")
            DataImportOperationID = ReadField(record, "DataImportOperationID")
            AuditDetails = ReadField(record, "AuditDetails")
            DataImportType = ReadField(record, "ImportType")
        End Sub

    End Class

End Namespace
