' Answers status questions about a cashup by reading one integer from a data query, adds and
' removes store floats with an audit entry after each change, and picks a configured colour for a
' variance. The status checks use the absolute value of the query's result. An absolute value of 1
' or 2 counts as team level, and only 2 counts as manager level. Float changes call the data layer
' first and write the audit entry only after that call returns without raising.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common
Imports System.Data.SqlClient
Imports Brinofen.Core.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class CashupService
	
	''' <summary>
	''' Uses the verification query with the same at-least-one threshold as IsCashupVerifiedTeam, so
	''' both give the same answer for any cashup.
	''' </summary>
	Public Shared Function IsCashupVerificationLockedOrAuthorised(ByVal cashupID As Long) As Boolean
		Dim retVal As Integer

		CashupData.qryMMSCashup_CheckIfCashupVerified(cashupID, retVal)
		If (Math.Abs(retVal) >= 1) Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Team level is met by any result whose absolute value is 1 or more, so a manager-level result
	''' of 2 also passes here; 0 gives False.
	''' </summary>
	Public Shared Function IsCashupAuthorisedTeam(ByVal cashupID As Long) As Boolean
		Dim retVal As Integer

		CashupData.qryMMSCashup_CheckIfCashupAuthorised(cashupID, retVal)
		If (Math.Abs(retVal) >= 1) Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Only an absolute value of exactly 2 passes: a result of -2 returns True, while 1 or 3
	''' returns False.
	''' </summary>
	Public Shared Function IsCashupAuthorisedManager(ByVal cashupID As Long) As Boolean
		Dim retVal As Integer

		CashupData.qryMMSCashup_CheckIfCashupAuthorised(cashupID, retVal)
		If (Math.Abs(retVal) = 2) Then
			Return True
		Else
			Return False
		End If

	End Function

	Public Shared Function IsCashupVerifiedTeam(ByVal cashupID As Long) As Boolean
		Dim retVal As Integer

		CashupData.qryMMSCashup_CheckIfCashupVerified(cashupID, retVal)
		If (Math.Abs(retVal) >= 1) Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Same exact-2 rule as IsCashupAuthorisedManager, applied to the verification query's result
	''' instead.
	''' </summary>
	Public Shared Function IsCashupVerifiedManager(ByVal cashupID As Long) As Boolean
		Dim retVal As Integer

		CashupData.qryMMSCashup_CheckIfCashupVerified(cashupID, retVal)
		If (Math.Abs(retVal) = 2) Then
			Return True
		Else
			Return False
		End If

	End Function

	''' <summary>
	''' Returns the data layer's result for the new float; the audit entry is keyed on the entity
	''' and is written after the insert, outside any transaction.
	''' </summary>
	Public Shared Function AddStoreFloat(ByVal entityID As Long) As Integer
		Dim RetVal As Integer = -1

		' If the policy swallows the exception, RetVal stays -1 and no audit entry is
		' written. CInt(entityID) in the audit call throws OverflowException above
		' Int32.MaxValue.
		Try
			RetVal = CashupData.qryMMSCashup_AddStoreFloat(entityID, Nothing, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
			Return RetVal
		End Try

		'Audit
		AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem( _
		 	AuditItem.AuditCategory.Shop_Float, _
		 		AuditItem.AuditEvent.ShopFloatAdded, _
		 				"Float added", _
		 					"New float added to store", _
		 						CInt(entityID), Nothing), _
		 					Nothing), False, Nothing)
		Return RetVal

	End Function

	''' <summary>
	''' The day, entity and float number go straight to the data layer, and the float number is then
	''' recorded only in the audit comment text.
	''' </summary>
	Public Shared Function RemoveStoreFloat(ByVal calendarDay As Date, ByVal entityID As Long, ByVal floatNumber As Integer) As Integer
		Dim RetVal As Integer = -1
		Dim Comments As String

		' As in AddStoreFloat, a swallowed failure returns -1 and writes no removal
		' audit entry.
		Try
			RetVal = CashupData.qryMMSCashup_RemoveStoreFloat(calendarDay, entityID, floatNumber, Nothing, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
			Return RetVal
		End Try


		Comments = String.Format("Float number {0} removed from store", floatNumber)
		'Audit
		AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem( _
		 	AuditItem.AuditCategory.Shop_Float, _
		 		AuditItem.AuditEvent.ShopFloatRemoved, _
		 				"Float removed", Comments, _
		 					CInt(entityID), Nothing), _
		 					Nothing), False, Nothing)

		Return RetVal

	End Function
	''' <summary>
	''' Returns positive/negative/zero variance colour string
	''' </summary>
	Public Shared Function GetVarianceColorStringForVariance(variance As Decimal, entityId As Long) As String

		' The tolerance is read per entity and compared strictly, so with a tolerance of 5 a
		' variance of 4.99 is within tolerance while exactly 5 is outside it.
		Dim tolerance As Long = ConfigurationService.GetConfigurationLong(ConfigurationEnum.CashupVarianceTolerance, entityId)

		If variance > 0 Then
			If variance < tolerance Then
				Return ConfigurationService.GetConfigurationString(ConfigurationEnum.CashupVariancePositiveWithinToleranceColour, entityId)
			Else
				Return ConfigurationService.GetConfigurationString(ConfigurationEnum.CashupVariancePositiveOutsideToleranceColour, entityId)
			End If
		ElseIf variance < 0 Then
			' Negative variances are compared by magnitude: with a tolerance of 5, -3 picks the
			' negative within-tolerance colour and -7 picks the outside one.
			If Math.Abs(variance) < tolerance Then
				Return ConfigurationService.GetConfigurationString(ConfigurationEnum.CashupVarianceNegativeWithinToleranceColour, entityId)
			Else
				Return ConfigurationService.GetConfigurationString(ConfigurationEnum.CashupVarianceNegativeOutsideToleranceColour, entityId)
			End If
			
		Else
			' Only an exact zero reaches this branch; a small variance such as 0.01 still takes
			' the positive colours.
			Return ConfigurationService.GetConfigurationString(ConfigurationEnum.CashupVarianceZeroColour, entityId)
		End If

	End Function

End Class
