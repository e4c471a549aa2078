' Gives labour reporting callers their report data by forwarding each request to the
' LabourReportData queries. Driver performance rows are read into a typed list under the "Service
' Policy" exception handler. The store KPI and area KPI methods return the query's DataSet as it
' comes, with no handler. The methods share no state and can be called in any order.
Imports System

Imports System.Data
Imports System.Data.SqlClient

Imports Brinofen.Data.Labour.Reporting.LabourReportData
Imports Brinofen.BusinessObjects.Labour.Reporting

Namespace Labour.Reporting
Public Class ReportingService

    Public Shared Function GetDriverPerformanceReportData(ByVal multipleEntityIDs As String, ByVal startDate As DateTime, ByVal endDate As DateTime) As DriverPerformanceList
        Dim result As DriverPerformanceList = Nothing
        Try
            ' The query takes the dates first and the entity ID string last, which is the reverse
            ' of this method's parameter order. The list is built inside the Using block, so it is
            ' complete before the reader is disposed.
            Using reader As IDataReader = qryMMSDriverPerformance_Report_Reader(startDate, endDate, multipleEntityIDs)
                result = New DriverPerformanceList(reader)
            End Using
        Catch ex As Exception
            ' When the policy does not ask for a rethrow, result is still Nothing, so the caller
            ' gets Nothing rather than an empty list.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The four KPI report methods have no Try block, so any query exception goes straight to the
    ''' caller and bypasses the "Service Policy" handler.
    ''' </summary>
    Public Shared Function GetStoreWtdDailyKpiReport1(ByVal entityId As Int32, ByVal fiscalYear As String, ByVal periodNo As Int32) As DataSet
        Return qryMMSReportData_StoreWTDDailyKPI_1(entityId, fiscalYear, periodNo)
    End Function
    Public Shared Function GetStoreWtdDailyKpiReport2(ByVal entityId As Int32, ByVal fiscalYear As String, ByVal periodNo As Int32) As DataSet
        Return qryMMSReportData_StoreWTDDailyKPI_2(entityId, fiscalYear, periodNo)
    End Function
    Public Shared Function GetStoreWtdDailyKpiReport3(ByVal entityId As Int32, ByVal fiscalYear As String, ByVal periodNo As Int32) As DataSet
        Return qryMMSReportData_StoreWTDDailyKPI_3(entityId, fiscalYear, periodNo)
    End Function
    Public Shared Function GetStoreWtdDailyKpiReport4(ByVal entityId As Int32, ByVal fiscalYear As String, ByVal periodNo As Int32) As DataSet
        Return qryMMSReportData_StoreWTDDailyKPI_4(entityId, fiscalYear, periodNo)
    End Function

    ''' <summary>
    ''' Parameters without ByVal are passed ByVal by default. Here entityId is a Long, while the KPI
    ''' methods above take an Int32.
    ''' </summary>
    Public Shared Function GetAMKPISummary_Labour(entityId As Long, startDate As DateTime, endDate As DateTime) As DataSet
        Return qryMMSReportData_AM_KPISummary_Labour(entityId, startDate, endDate)
    End Function


End Class
End Namespace
