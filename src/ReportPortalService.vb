' Looks up application users by login name for the report portal. Any data-layer exception goes
' through the "Service Policy" handler, which decides whether it is rethrown.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ReportPortalService


	''' <summary>Get application users for Report Portal user login</summary>
	''' <param name="name">Username</param>
	''' <returns>Dataset containing application users</returns>
	Public Shared Function GetAppUserByName(ByVal name As String) As DataSet

		Const tableName As String = "table0"
		Dim result As DataSet = Nothing

		Try
			result = Brinofen.Data.ReportPortalData.GetAppUserByName(name, tableName, Nothing, Nothing, 0, False)
		Catch ex As Exception
			' If the policy swallows the exception, result stays Nothing. A data set that fails
			' DataSetValid is also returned as Nothing.
			If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
				Throw
			End If
		End Try

		If (ServicesUtility.DataSetValid(result)) Then
			Return result
		Else
			Return Nothing
		End If
	End Function


End Class
