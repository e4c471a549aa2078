Imports Brinofen.Business.Entity
Imports Brinofen.Data.Core.BaseSystem
Imports Brinofen.Data.Core.Core.SystemSetup
Imports Brinofen.Data.Core.SystemSetup
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.BaseSystem.Exports
Imports Brinofen.Exports.Interfaces
Imports Brinofen.Data.Exports
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.Data.Form
Imports Brinofen.Data.Core.BaseSystem.SystemSetup
Imports Brinofen.Data.Core.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class SystemSetupService

#Region "Read"

#Region "Read Single"
	''' <summary>
	''' qryRENVATECValidate_CurrentSitePerformance performance check of the current site
	''' </summary>
	''' <returns>the performance check data, or Nothing when the data set is not valid</returns>
	Public Shared Function ListPerformanceCheckData() As DataSet
		Dim q As DataSet = Nothing

		Try
			q = SystemSetupRepository.qryRENVATECValidate_CurrentSitePerformance()
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		' Returns Nothing when the data set is not valid or the query error was swallowed by
		' the policy. Callers must check for Nothing.
		If ServicesUtility.DataSetValid(q) Then
			Return q
		Else
			Return Nothing
		End If
	End Function
#End Region

#End Region

End Class
