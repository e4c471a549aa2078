' Logs export runs and tracks each run's state with the ExportTaskStatus codes. Insert creates an
' entry and passes exportLogID by reference to receive its ID, which UpdateStatus then needs to
' move that entry to a later state. UpdateAllStatusByStatus rewrites every entry in one state at
' once, and FindByUserIDStatus looks up a user's entry in a given state. Errors go through the
' "Service Policy" exception policy, which leaves -1 or Nothing as the result when it does not
' rethrow.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient

Public Class ExportLogService

#Region "Properties"

    ''' <summary>
    ''' Each value is sent to the data layer as a byte via CByte, so Started through TimeOut become
    ''' 0 through 4, and renumbering them would stop matching codes already written.
    ''' </summary>
    Public Enum ExportTaskStatus

        <MMS.Utilities.EnumDescription("Started")> Started = 0
        <MMS.Utilities.EnumDescription("Ended")> Ended = 1
        <MMS.Utilities.EnumDescription("Cancelled")> Cancelled = 2
        <MMS.Utilities.EnumDescription("Failed")> Failed = 3
        <MMS.Utilities.EnumDescription("TimeOut")> TimeOut = 4
    End Enum

#End Region

#Region "CRUD"

    Public Shared Function Insert(ByVal userID As Long, ByVal fullName As String, ByVal status As ExportTaskStatus, ByRef exportLogID As Integer) As Integer
        Dim rowCount As Integer = -1

        Try
            ' exportLogID is passed ByRef, so any value the data call assigns to it reaches the
            ' caller.
            rowCount = ExportLogData.qryMMSExportLog_Insert(userID, fullName, CByte(status), exportLogID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function


    Public Shared Function UpdateStatus(ByVal exportLogID As Integer, ByVal status As ExportTaskStatus) As Integer

        Dim rowCount As Integer = -1
        Try
            rowCount = ExportLogData.qryMMSExportLog_UpdateStatus(exportLogID, CByte(status))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function


    Public Shared Function UpdateAllStatusByStatus(ByVal currentStatus As ExportTaskStatus, ByVal newStatus As ExportTaskStatus) As Integer

        Dim rowCount As Integer = -1
        Try
            ' For example, moving every Started entry to Failed sends the bytes 0 and 3.
            rowCount = ExportLogData.qryMMSExportLog_UpdateAllStatusByStatus(CByte(currentStatus), CByte(newStatus))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowCount
    End Function

#End Region


#Region "Queries"

    Public Shared Function FindByUserIDStatus(ByVal userID As Long, ByVal status As ExportTaskStatus) As ExportLog

        Dim exportLog As ExportLog = Nothing
        Try
            Using reader As IDataReader = ExportLogData.qryMMSExportLog_FindByUserIDStatus_Reader(userID, CByte(status))
                ' Only the first matching row is read, and when there are no rows exportLog stays
                ' Nothing.
                If reader.Read Then
                    exportLog = New ExportLog(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exportLog
    End Function

#End Region

End Class
