' Shared methods look up report metadata and report data through ReportData queries and return a
' row, a data set, a display name or a ReportCustom. Every query runs inside a Try whose
' exceptions go to the "Service Policy" exception policy, and the exception is rethrown only when
' that policy returns True. Otherwise the method carries on with whatever it already holds, which
' is usually a Nothing data set or a default. The methods keep no state between calls, so they can
' be called in any order.
Option Strict On

Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ReportService

#Region "Reports"

    Public Shared Function GetReport(reportId As Long) As DataRow

        Dim ds As DataSet = Nothing

        Try
            ds = ReportData.qryMMSReport_GetByReportID(reportId, "tbReports", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' If the policy swallows the exception, ds stays Nothing and is still passed to
            ' GetFirstRow.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return ServicesUtility.GetFirstRow(ds)

    End Function

    Public Shared Function GetReportByFileName(reportFileName As String) As DataRow

        Dim ds As DataSet = Nothing

        Try
            ds = ReportData.qryMMSReport_GetByReportFileName(reportFileName, "tbReports", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return ServicesUtility.GetFirstRow(ds)

    End Function

    Public Shared Function ListGroups(audience As Integer, activeOnly As Boolean, canBeScheduledOnly As Boolean, userID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = ReportData.qryMMSReport_ListGroups(audience, activeOnly, canBeScheduledOnly, userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Callers get Nothing instead of any data set that DataSetValid rejects, so they must
        ' check for Nothing before use.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function


    Public Shared Function ListReportsByGroup(reportGroupID As Integer, audience As Integer, activeOnly As Boolean, canBeScheduledOnly As Boolean, userID As Long) As DataSet

        Dim ds As DataSet = Nothing

        Try
            ds = ReportData.qryMMSReport_ListReportsByGroups(reportGroupID, audience, activeOnly, canBeScheduledOnly, userID, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetReportName(ByVal reportName As String, ByVal version As String, Optional ByVal zoneID As Integer = 0) As String
        Dim customReportName As String = String.Empty

        Try
            ' The reader is disposed by Using even when a Return exits from inside the loop.
            Using dr As IDataReader = ReportData.qryMMSReportCustom_GetAllInfoByReportNameVersion_Reader(reportName, version, Nothing)
                While dr.Read()
                    Dim cr As ReportCustom = New ReportCustom(dr)
                    ' A zoneID above zero returns the first row tagged with that zone, and a
                    ' zoneID of zero or less returns the first row with no zone. For zoneID 5 and
                    ' rows (zone 3, "A"), (no zone, "B"), (zone 5, "C"), the result is "C".
                    ' Without the zone-5 row, the result would be "B".
                    If zoneID > 0 AndAlso cr.ZoneID.HasValue Then
                        If zoneID = CType(cr.ZoneID, Integer) Then
                            Return cr.CustomReportName
                        End If
                    ElseIf zoneID <= 0 AndAlso Not cr.ZoneID.HasValue Then
                        Return cr.CustomReportName
                    ElseIf Not cr.ZoneID.HasValue Then
                        customReportName = cr.CustomReportName
                    End If

                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' This falls back to the requested name when no row matched or the matched name was empty.
        If String.IsNullOrEmpty(customReportName) Then
            customReportName = reportName
        End If

        Return customReportName
    End Function


    Public Shared Function GetReportOverride(ByVal reportName As String, ByVal version As String) As ReportCustom
        Dim cr As ReportCustom = Nothing

        Try
            Using dr As IDataReader = ReportData.qryMMSReportCustom_GetAllInfoByReportNameVersion_Reader(reportName, version, Nothing)
                ' Only the first row is read. The result is Nothing when there are no rows or when
                ' the policy swallowed an exception.
                If (dr.Read()) Then
                    cr = New ReportCustom(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return cr

    End Function

#End Region

#Region "Report data"

    ''' <summary>
    ''' The variant parameter is bracketed because Variant is a reserved word in Visual Basic.
    ''' </summary>
    Public Shared Function GetMasterVoucherData(entityID As Long, startDate As Date, endDate As Date, [variant] As String) As DataSet

        Dim ds As DataSet = Nothing
        Try
            ds = ReportData.qryMMSReport_MasterVoucher(entityID, startDate, endDate, [variant], "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

#End Region

End Class
