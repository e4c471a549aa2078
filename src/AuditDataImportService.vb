' Reads and writes data-import audit records through static data-layer calls, and turns the first
' row of each reader into a BusinessObjects.AuditDataImport. Each public function wraps its call
' in the "Service Policy" exception policy. When HandleException returns True the exception is
' rethrown; otherwise it is swallowed and the caller gets the starting result, which is -1 for the
' insert and Nothing for the lookups. The functions share no state and need no call order.
Imports Brinofen.Data
Imports Brinofen.Data.Core.BaseSystem
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class AuditDataImportService

#Region "Public Functions"

    ''' <summary>
    ''' Every property of the object is passed by position, AuditDataImportID included, so the
    ''' argument order must match the data call; supply transaction to run the insert inside a
    ''' caller's SqlTransaction.
    ''' </summary>
    Public Shared Function InsertAuditDataItem(ByVal auditDataImport As BusinessObjects.AuditDataImport, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim result As Integer = -1
        Try
            With auditDataImport
                result = AuditDataImportData.qryRENVATECAuditDataImport_Insert(.AuditID, .RecordNumber, _
                                                                          .DataImportTypeID, .DataImportEventTypeID, _
                                                                          .DataImportOperationID, .AuditDetails, .ImportType, _
                                                                          .AuditDataImportID, transaction)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetAuditDataItem(ByVal auditDataImportID As Int64) As BusinessObjects.AuditDataImport
        Dim result As BusinessObjects.AuditDataImport = Nothing
        Try
            Using reader As IDataReader = AuditDataImportData.qryRENVATECAuditDataImport_Select_Reader(auditDataImportID)
                ' Only the first row is read; any further rows are ignored, and an empty reader
                ' leaves Nothing.
                If reader.Read Then
                    result = New BusinessObjects.AuditDataImport(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetAuditDataItemByAudit(ByVal auditID As Int64) As BusinessObjects.AuditDataImport
        Dim result As BusinessObjects.AuditDataImport = Nothing
        Try
            Using reader As IDataReader = AuditDataImportData.qryRENVATECAuditDataImport_SelectByAudit_Reader(auditID)
                If reader.Read Then
                    result = New BusinessObjects.AuditDataImport(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    Public Shared Function GetRecentAuditDataItemByImportType(ByVal importType As Int16) As BusinessObjects.AuditDataImport
        Dim result As BusinessObjects.AuditDataImport = Nothing
        Try
            ' Unlike the other lookups this reads from the AuditLogs repository and keeps only its
            ' first row, so which item counts as recent depends on the order that query returns.
            Using reader As IDataReader = AuditLogs.AuditDataImportRepository.ListCompletedDataImportByImportType_Reader(importType)
                If reader.Read Then
                    result = New BusinessObjects.AuditDataImport(reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

#End Region

End Class
