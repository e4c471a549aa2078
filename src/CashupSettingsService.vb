' Saves, deletes and reads cashup settings records and the links between settings and entities. It
' also keeps a shared per-entity cache of the settings each entity uses. ListByEntityID fills that
' cache, and InsertUpdate, DeleteByCashupSettingsID and both link methods empty it through
' ClearCache, so the next lookup reloads from the database. Failures go to the "Service Policy"
' exception policy, which decides whether to rethrow; when it does not, methods return their
' default of -1, Nothing or an empty list.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class CashupSettingsService
	''' <summary>
	''' Writes every settings field in one call inside a read-committed transaction. On success the
	''' transaction is committed before the cache is emptied. On any failure it is rolled back, and
	''' if the policy swallows the error, RetVal keeps whatever the data call had already returned,
	''' or -1 if that call never completed.
	''' </summary>
	Public Shared Function InsertUpdate(ByVal cashupSettings As CashUpSettings, ByVal entities As List(Of Long)) As Integer
		Dim RetVal As Integer = -1
		Dim transaction As SqlTransaction

		transaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
		Try

			With cashupSettings

				RetVal = CashUpSettingsData.qryMMSCashUpSettings_InsertUpdate(.CashupSettingsID, .Description, .UseBlindCount, .UseStartingFloatCount, _
				.UseFixedFloat, .CashCountDisplay, .AllowRelease, .RecountAllowance, .RegisterCountVisible, .FloatCountVisible, _
				.AllowFloatTopUp, .FloatMinimum, .FloatDenominationCutoff, .FloatAutoCalculate, .RegisterCountIncludesSubTotal, _
				.RegisterCountIncludesFloat, .CountDisplayOrder, .VarianceToleranceForReason, .VarianceToleranceForNotification, _
				.ShowTeamMember, .ShowDisclaimers, .ShowKPIs, .ShowCountByMachine, .ShowSkims, .ShowCards, .ShowCatering, .ShowVouchers, _
				.ShowCheques, .ShowVoucherCheques, .ShowPaidIn, .ShowPaidOut, .ShowCashOut, .ShowGiftCertificatesSold, .ShowGiftCertificatesRedeemed, _
				.ShowBankingEnvelope, .AllowSalesRefresh, .ShowTeamMemberAuthorisation, .ShowDeposit, .ShowLoyaltyCard, .ShowCardIndividual, _
				.ShowChequeDetailButton, .UseStoreClose, .FixedStartingFloatRecon, .ShowStartingFloatVarianceReason, .CreateSkimsFromCashup, _
				.CreateChequesFromCashup, .UseStartingFloatFromPOS, .ShowNonSales, .ShowCashierClose, .ControlVersion, _
				.ShowCashierForCloseWithoutSales, .ShowVouchersSales, .ShowVouchersOver, .RegisterCountIncludeSkims, _
				.ShowCheckCount, .ShowCouponCount, .ShowCouponOverShort, .ShowTotalBanking, _
				.VarianceToleranceForReasonMinimumCharacters, .CheckIfCashupInBanking, _
				.ShowContinue, _
				transaction, 0, False)

				For Each entityID In entities

				Next

			End With

			DataUtility.CommitTransaction(transaction)

			' Clearing only after the commit means cached per-entity settings are dropped once the
			' change is committed, not while it is still pending.
			ClearCache()

		Catch ex As Exception
			DataUtility.RollbackTransaction(transaction)
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		Return RetVal

	End Function

	''' <summary>
	''' The cache is emptied only when the delete call returns without raising; a swallowed failure
	''' leaves it untouched and returns -1.
	''' </summary>
	Public Shared Function DeleteByCashupSettingsID(ByVal cashupSettingsID As Integer) As Integer
		Dim RetVal As Integer = -1

		Try
			RetVal = CashUpSettingsData.qryMMSCashUpSettings_DeleteByCashupSettingsID(cashupSettingsID, Nothing, 0, False)
			ClearCache()

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		Return RetVal

	End Function

	''' <summary>
	''' Reads only the first row and does not touch the per-entity cache; with no matching row, or a
	''' swallowed error, the result is Nothing.
	''' </summary>
	Public Shared Function ListByCashupSettingsID(ByVal cashupSettingsID As Integer) As CashUpSettings
		Dim cashupSettings As CashUpSettings = Nothing

		'Get the CashUpSettings
		Try
			Using dr As IDataReader = CashUpSettingsData.qryMMSCashUpSettings_ListByCashupSettingsID_Reader(cashupSettingsID, Nothing)
				If dr.Read Then
					cashupSettings = New CashUpSettings(dr)
				End If
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try

		Return cashupSettings

	End Function

	''' <summary>
	''' Looks settings up by entity through a shared dictionary held in ServiceCache under an empty
	''' key, creating and registering that dictionary on first use.
	''' </summary>
	Public Shared Function ListByEntityID(ByVal entityID As Integer, ByVal Optional transaction As SqlTransaction = Nothing) As CashUpSettings
		Dim currentKey As Long = entityID
		Dim cashUpSettings As CashUpSettings = Nothing
		Dim cacheDictionary As Dictionary(Of Long, CashUpSettings) = ServiceCache.GetCashupSettings("")

		If cacheDictionary Is Nothing Then
			cacheDictionary = New Dictionary(Of Long, CashUpSettings)
			ServiceCache.InsertCashupSettings(cacheDictionary, "")
		End If

		' The check and the load happen under the dictionary's lock, so two callers for the same
		' entity cannot both reach Add, which would throw on a duplicate key.
		SyncLock cacheDictionary
		If cacheDictionary.ContainsKey(currentKey) Then
			cashUpSettings = cacheDictionary.Item(currentKey)
		Else
			Try
				Using dr As IDataReader = CashUpSettingsData.qryMMSCashUpSettings_ListByEntityID_Reader(entityID, transaction)
					If dr.Read Then
						cashUpSettings = New CashUpSettings(dr)
					End If
				End Using
				' A missing row is cached as Nothing too, so later calls for that entity return
				' Nothing without querying until ClearCache runs; a failed read skips this Add and
				' caches nothing.
				cacheDictionary.Add(currentKey, cashUpSettings)

			Catch ex As Exception
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
		End If
		End SyncLock

		Return cashUpSettings

	End Function

	Public Shared Function DeleteEntityCashupSetting(ByVal cashUpSettingsID As Integer, ByVal entityID As Long, _
	 ByVal Optional transaction As SqlTransaction = Nothing) As Integer
		Dim RetVal As Integer = -1

		' The cache is emptied before the link is removed, whether or not the delete then
		' succeeds.
		ClearCache()

		Try
			RetVal = CashUpSettingsData.qryMMSEntityCashupSettings_DeleteEntityCashupSetting(cashUpSettingsID, entityID, transaction, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		Return RetVal

	End Function

	Public Shared Function InsertEntityCashupSetting(ByVal cashUpSettingsID As Integer, ByVal entityID As Long, _
	 ByVal Optional transaction As SqlTransaction = Nothing) As Integer
		Dim RetVal As Integer = -1

		' Same order as DeleteEntityCashupSetting: the cache is cleared first, then the link is
		' written under the caller's transaction when one is passed.
		ClearCache()

		Try
			RetVal = CashUpSettingsData.qryMMSEntityCashupSettings_InsertEntityCashupSetting(cashUpSettingsID, entityID, transaction, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		Return RetVal

	End Function

	Public Shared Function GetCashUpSettings() As DataSet
		Dim Ds As DataSet = Nothing

		Try
			Ds = CashUpSettingsData.qryMMSCashUpSettings_List("table0", Nothing, Nothing, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		' Callers get Nothing rather than a dataset that fails ServicesUtility.DataSetValid.
		If ServicesUtility.DataSetValid(Ds) Then
			Return Ds
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Returns a list of EntityID's that a cash up settings is attached to
	''' </summary>
	''' <param name="cashupSettingsID">Prim key</param>
	Public Shared Function ListEntitiesByCashupSettingsID(ByVal cashupSettingsID As Integer) As List(Of Long)
		Dim Ds As DataSet = Nothing

		Dim lEntitiesAttached As New List(Of Long)

		Try
			Ds = CashUpSettingsData.qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID(cashupSettingsID, "table0", Nothing, Nothing, 0, False)

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If

		End Try

		If ServicesUtility.DataSetValid(Ds) Then
			If ServicesUtility.DataSetHasRows(Ds) Then
				' Each row contributes its first column converted to Long; no rows, an invalid
				' dataset or a swallowed error yields an empty list rather than Nothing.
				For Each dr As DataRow In Ds.Tables(0).Rows
					lEntitiesAttached.Add(CLng(dr.Item(0)))
				Next
			End If
		End If
		Return lEntitiesAttached
	End Function

	''' <summary>
	''' Will return a Cashup Setting Object for the given description
	''' </summary>
	Public Shared Function GetByDescription(ByVal cashupDescription As String) As CashUpSettings
		Dim cashupSettings As CashUpSettings = Nothing

		Try
			' Only the first row matched by description is used; with none, Nothing is returned,
			' and the cache is not consulted.
			Using dr As IDataReader = CashUpSettingsData.qryMMSCashUpSettings_GetByDescription_Reader(cashupDescription, Nothing)
				If dr.Read Then
					cashupSettings = New CashUpSettings(dr)
				End If
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then
				Throw
			End If
		End Try
		Return cashupSettings
	End Function

	''' <summary>
	''' Clears the shared dictionary in place under the same lock ListByEntityID takes, so every
	''' holder of the reference sees it empty; if no dictionary exists yet there is nothing to
	''' clear.
	''' </summary>
	Private Shared Sub ClearCache()
		Dim cacheDictionary As Dictionary(Of Long, CashUpSettings) = ServiceCache.GetCashupSettings("")
		If cacheDictionary IsNot Nothing Then
			SyncLock cacheDictionary
				cacheDictionary.Clear()
			End SyncLock
		End If
	End Sub

	''' <summary>
	''' A missing deposit gives False; otherwise its entity and register number go to the overload
	''' below.
	''' </summary>
	Public Shared Function CheckAllowPosIDAsRegisterNumberAndIsPollPosRegister(ByVal cd As TransactionCashDeposit) As Boolean
		If cd Is Nothing Then Return False

		Return CheckAllowPosIDAsRegisterNumberAndIsPollPosRegister(cd.EntityID, cd.RegisterNumber)
	End Function

	''' <summary>
	''' All three must hold: settings exist for the entity, they allow the POS ID as register
	''' number, and the register is a poll register. AndAlso skips the register lookup when either
	''' of the first two fails. The entity ID is narrowed with CInt to fit ListByEntityID's Integer
	''' parameter.
	''' </summary>
	Public Shared Function CheckAllowPosIDAsRegisterNumberAndIsPollPosRegister(ByVal entityId As Long, ByVal registerNumber As Int32) As Boolean
		Dim settings As CashUpSettings = ListByEntityID(CInt(entityId), Nothing)
		Return settings IsNot Nothing AndAlso settings.AllowPosIDAsRegisterNumber AndAlso PollPOSRegisterService.IsPollPosRegister(entityId, registerNumber)
	End Function
End Class
