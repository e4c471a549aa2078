' Reads and writes report note records through ReportData, turning Boolean flags into 1 or 0
' before passing them on. Each call goes through the "Service Policy" handler. When the policy
' swallows an error, GetByReportId hands a Nothing DataSet to GetFirstRow and the writes return
' -1.
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ReportNotesService

    Public Shared Function GetByReportId(ByVal reportId As Long) As DataRow

        Dim ds As DataSet = Nothing
        Try
            ds = Brinofen.Data.ReportData.qryRENVATECReportNotes_GetByReportID(reportId, "tbReports")
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Unlike the other services' list methods, the DataSet goes to GetFirstRow without a
        ' DataSetValid check.
        Return ServicesUtility.GetFirstRow(ds)

    End Function
    Public Shared Function Insert(ByVal reportID As Long, ByVal title As String, ByVal notes As String, _
        ByVal active As Boolean, _
        ByVal securityGroupOverride As Boolean, _
        ByVal defaultReportFormat As String) As Integer

        Dim returnValue As Integer = -1


        Try
            ' IIf returns an Object boxing 1 or 0, and that is what the data method receives for
            ' each flag.
            returnValue = Brinofen.Data.ReportData.qryRENVATECReportNotes_Insert(reportID, title, notes, _
                                                                      IIf(active, 1, 0), _
                                                                      IIf(securityGroupOverride, 1, 0), _
                                                                      defaultReportFormat)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function UpdateActiveAndNotes(ByVal reportID As Long, ByVal notes As String, _
                                               ByVal active As Boolean, _
                                               ByVal securityGroupOverride As Boolean, _
                                               ByVal defaultReportFormat As String) As Integer

        Dim returnValue As Integer = -1

        Try
            ' Unlike Insert, no title is passed; -1 comes back if the policy swallowed an error.
            returnValue = Brinofen.Data.ReportData.qryRENVATECReportNotes_UpdateActiveAndNotes(reportID, _
                                 notes, IIf(active, 1, 0), _
                                 IIf(securityGroupOverride, 1, 0), _
                                 defaultReportFormat)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

End Class
