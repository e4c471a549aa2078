' Reads and updates report-to-group security rows through the data layer. Both methods route
' exceptions through the "Service Policy" handler, which decides whether to rethrow.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

Public Class ReportSecurityService

	Public Shared Function GetByReportId(ByVal reportId As Long) As ReportSecurityList
		Dim reportSecurity As ReportSecurityList = Nothing

		Try
			' The Using block disposes the reader after ReportSecurityList has consumed it. A
			' swallowed exception leaves Nothing as the result.
			Using dr As IDataReader = ReportSecurityData.qryRENVATECReportSecurity_GetByReportID_Reader(reportId, Nothing)
				reportSecurity = New ReportSecurityList(dr)
			End Using
		Catch ex As Exception
			If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				Throw
			End If
		End Try

		Return reportSecurity
	End Function

	Public Shared Function Update(
			ByVal reportId As Long,
			ByVal groupId As Long,
			ByVal active As Integer) As Integer

		' Stays -1 when the update threw and the policy did not rethrow; otherwise it holds the
		' data call's return value.
		Dim result As Integer = -1

		Try
			result = ReportSecurityData.qryRENVATECReportSecurity_Update(reportId, groupId, active, Nothing, 0, False)
		Catch ex As Exception
			If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				Throw
			End If
		End Try

		Return result
	End Function
End Class
