' Fetches weekly report driver data for an entity, fiscal year and period through BAReportData, in
' two variants that differ only in which data query they call. Both pass exceptions to the
' "Service Policy" handler and return Nothing in place of any data set that
' ServicesUtility.DataSetValid rejects.
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling, Microsoft.Practices.EnterpriseLibrary.Data

Public Class BAReportService
    Public Shared Function GetDriverData(entityID As Long, fiscalYear As String, periodNo As Integer) As DataSet
        Dim retVal As DataSet = Nothing
        Try
            retVal = BAReportData.qryRENVATECReportData_WeeklyDMR(entityID, fiscalYear, periodNo)
        Catch ex As Exception
            ' The exception is rethrown only when the policy asks for it. Otherwise retVal stays
            ' Nothing and the caller gets Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(retVal) Then
            Return retVal
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' JIRA 50547 - Overhauled driver percentages on the weekly summary
    ''' </summary>
    Public Shared Function GetDriverData_V2(entityID As Long, fiscalYear As String, periodNo As Integer) As DataSet
        Dim retVal As DataSet = Nothing
        Try
            retVal = BAReportData.qryRENVATECReportData_WeeklyDMR_V2(entityID, fiscalYear, periodNo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(retVal) Then
            Return retVal
        Else
            Return Nothing
        End If
    End Function

End Class
