' Builds a one-entry list that compares authorised attendance hours with processed pay hours for
' one entity over a date range. The attendance figure comes from the reporting dataset and the
' processed figure from a scalar pay-allocation query. Entity details supply the name and store
' number for the entry.
Imports Brinofen.BusinessObjects.Labour
Imports Brinofen.Contracts
Imports Brinofen.Data
Imports Brinofen.Data.Activity
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient
Imports Brinofen.Core.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports System.Linq
Namespace Labour
    Public Class ExportService
        Public Shared Function GetTimeAndAttendanceChecksum(entityId As Long, startDate As DateTime, endDate As DateTime) As AttendanceChecksumList
            Dim results As New AttendanceChecksumList()
            Try
                ' Only the first table of this dataset is read later, in GetAttendanceHours.
                Dim ds As DataSet = ReportingService.GetAttendShiftReportData(entityId, startDate, endDate)
                Dim entity = EntityService.GetEntityByEntityID(entityId, True)
                Dim attendanceChecksum As New AttendanceChecksum(entity.Entity, entity.StoreNumber, entityId, startDate, endDate, GetAttendanceHours(ds), GetProcessedHours(entityId, startDate, endDate))
                results.Add(attendanceChecksum)
            Catch ex As Exception
                ' If the "Service Policy" handler returns False, the exception is absorbed and the
                ' caller gets an empty list instead of an error.
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            End Try
            Return results
        End Function
#Region " Private Static Functions "
        Private Shared Function GetAttendanceHours(ByVal ds As DataSet) As Double
            Dim authorisedHours As Double = 0.0
            ' Adds PayHoursAfterBreak for authorised rows only and skips DBNull values. For
            ' example, authorised rows holding 7.5, DBNull and 4 give 11.5. With no matching rows
            ' the result is 0.
            For Each dr As DataRow In ds.Tables(0).Select("Authorised=1")
                If dr("PayHoursAfterBreak") IsNot DBNull.Value Then
                    authorisedHours += CDbl(dr("PayHoursAfterBreak"))
                End If
            Next
            Return authorisedHours
        End Function


        Private Shared Function GetProcessedHours(entityId As Long, tradingStartDate As DateTime, tradingEndDate As DateTime) As Double
            Return LabourPayData.qryRENVATECLabourPayAllocation_SumHoursByEntity_Scalar(entityId, tradingStartDate, tradingEndDate, Nothing)
        End Function
#End Region
    End Class
End Namespace
