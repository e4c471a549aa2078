' Static service methods read, insert and update poll configuration records per entity through
' PollConfigurationData, sending every exception to the "Service Policy" handler and rethrowing
' only when that policy asks for it. Entity lookups go through one shared cached dictionary that
' expires 60 minutes after it is created. Updates and inserts evict that whole dictionary, so the
' next lookup rebuilds it from the data layer one entity at a time. Store-code lookups and the
' iPOS check skip the cache. A wrapper class exposes the entity lookup through
' IPollConfigurationService.
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.Core.POS
Imports Brinofen.Common
Imports Brinofen.Services.Interfaces

Public Class PollConfigurationService

#Region " GetByEntityID "
	''' <summary>
	''' Returns the first row of the first table, or Nothing when there is none. If the policy
	''' swallows an exception, ds stays Nothing and the row check below decides the result.
	''' </summary>
	Public Shared Function GetByEntityID(ByVal entityID As Long) As DataRow

		Const methodName As String = "GetByEntityID"

		Dim ds As DataSet = Nothing
		Try
			ds = PollConfigurationData.qryRENVATECPollConfiguation_GetByEntityID(entityID, "table0", Nothing, Nothing, 0, False)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		If ServicesUtility.DataSetHasRows(ds) Then
			Return ds.Tables(0).Rows(0)
		Else
			Return Nothing
		End If

	End Function
#End Region

#Region " PollConfiguration "

	''' <summary>
	''' Gets a Poll Configuration for the given Store.
	''' </summary>
	''' <param name="entityID">Represents a Store.</param>
	''' <returns>PollConfiguration or Nothing if the configuration doesn't exist.</returns>
	Public Shared Function GetPollConfigurationByEntity(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As PollConfiguration
		Const methodName As String = "GetPollConfigurationByEntity"
		Dim results As PollConfiguration = Nothing
		Try
			' A missing dictionary (never built or expired) is replaced by an empty thread-safe
			' one and inserted at once, so later callers fill the same instance.
			Dim pollConfigDictionary As IDictionary(Of Long, PollConfiguration) = ServiceCache.GetPollPosConfigurations("")

			If pollConfigDictionary Is Nothing Then
				pollConfigDictionary = New ThreadSafeDictionary(Of Long, PollConfiguration)

				' Absolute expiry with no sliding window: the dictionary and every entry in it are
				' dropped together 60 minutes after this insert, however often they are read.
				ServiceCache.InsertPollPosConfigurations(pollConfigDictionary, Nothing, DateTime.UtcNow.AddMinutes(60), System.Web.Caching.Cache.NoSlidingExpiration, "")
			End If

			' On a hit, TryGetValue sets results to the cached value, and the transaction argument
			' is never used. On a miss with no matching row, Nothing is stored as well, so later
			' calls return Nothing without querying until the cache is evicted.
			If Not pollConfigDictionary.TryGetValue(entityID, results) Then
				Using reader As IDataReader = PollConfigurationData.qryRENVATECPollConfiguation_GetByEntityID_Reader(entityID, transaction)
					If reader.Read() Then
						results = New PollConfiguration(reader)
					End If
				End Using

				pollConfigDictionary(entityID) = results
			End If
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return results

	End Function

	'use this to get PosConfig for Mail Controller, to enforce the case sensitivity of POSStoreCode if using Recommerce as the POSSystem
	Public Shared Function GetPollConfiguration_ByPOSStoreCode(ByVal pOSStoreCode As String) As PollConfiguration
		Const methodName As String = "GetPollConfiguration_ByPOSStoreCode"
		Dim results As PollConfiguration = Nothing
		Try
			' This lookup never reads or fills the entity cache, and only the first returned row
			' is used.
			Using reader As IDataReader = Data.PollConfigurationData.qryRENVATECPollConfiguration_GetByPOSStoreCode_Reader(pOSStoreCode, Nothing)
				If reader.Read() Then results = New PollConfiguration(reader)
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return results

	End Function

	Public Shared Function CheckAnyStoreUsingIpos() As Boolean
		Const methodName As String = "CheckAnyStoreUsingIpos"
		Dim results As Integer
		Try
			results = Data.PollConfigurationData.qryRENVATECPollConfiguation_CheckAnyStoreUsingIpos_Scalar(Nothing)
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		' Only a scalar of exactly 1 gives True, so a result of 2 gives False. If the policy
		' swallows an exception, results keeps its default of 0 and the method returns False.
		Return results = 1
	End Function


	Public Shared Function IsStoreUsingIpos(ByVal entityId As Long) As Boolean
		Dim isUsingIpos As Boolean = False
		Dim pollConfig As PollConfiguration = GetPollConfigurationByEntity(entityId)
		If Not pollConfig Is Nothing Then
			' CStr on an enum member yields its numeric value as text, not its name, so POSSystem
			' must hold that number for this to be True. The lookup goes through the entity cache,
			' so a stale entry gives a stale answer.
			isUsingIpos = pollConfig.POSSystem = CStr(PollPosSystemLookup.NewWave)
		End If

		Return isUsingIpos
	End Function

	Public Shared Function PollConfiguration_Update(ByVal pollConfiguration As PollConfiguration, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

		Const methodName As String = "PollConfiguration_Update"

		' The value stays -1 only when the policy swallows an exception thrown by the query.
		Dim rowsAffected As Integer = -1
		Try
			With pollConfiguration

				rowsAffected = PollConfigurationData.qryRENVATECPollConfiguation_Update( _
				  .PollConfigurationID, _
				  .EntityID, _
				  .Entity, _
				  .Comments, _
				  .IsPolled, _
				  .PollEntityID, _
				  .Overwrite, _
				  .UseDefaultTransalation, _
				  .POSSystem, _
				  .ApplyCode, _
				  .Sched_PollEach, _
				  .Sched_DayOfWeek, _
				  .Sched_Time, _
				  .Sched_Retries, _
				  .Sched_NotifyFailure, _
				  .Sched_NotifySuccess, _
				  .Trigger_Code, _
				  .PollCommand, _
				  .ExecuteCode, _
				  .UndefinedGroup, _
				  .UndefinedGroupID, _
				  .UndefinedSaleItem, _
				  .UndefinedSaleItemID, _
				  .CalcCategories, _
				  .CalcFinancial, _
				  .CalcVariance, _
				  .CalcSalesGeneral, _
				  .BackAfterMidnight, _
				  .PrintRewardsSummary, _
				  .IPAddress, _
				  .CheckIPAddress, _
				  .POSStatus, _
				  .POSStoreCode, _
				  .AllowPOSStaffUpdate, _
				  .AllowPOSProductUpdate, _
				  transaction, _
				  0, _
				  False)

				' Eviction runs only after the query returns, so a failed update leaves the cache
				' untouched. It drops every entity's entry, not just this one.
				ServiceCache.RemovePollPosConfigurations("")

			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return rowsAffected

	End Function

	Public Shared Function PollConfiguration_InsertAll(ByVal pollConfiguration As PollConfiguration, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer

		Const methodName As String = "PollConfiguration_InsertAll"

		Dim rowsAffected As Integer = -1
		Try
			With pollConfiguration
				' PollConfigurationID is not passed here, unlike the update; the remaining
				' arguments are in the same order.
				rowsAffected = PollConfigurationData.qryRENVATECPollConfiguation_InsertAll( _
			   .EntityID, _
			   .Entity, _
			   .Comments, _
			   .IsPolled, _
			   .PollEntityID, _
			   .Overwrite, _
			   .UseDefaultTransalation, _
			   .POSSystem, _
			   .ApplyCode, _
			   .Sched_PollEach, _
			   .Sched_DayOfWeek, _
			   .Sched_Time, _
			   .Sched_Retries, _
			   .Sched_NotifyFailure, _
			   .Sched_NotifySuccess, _
			   .Trigger_Code, _
			   .PollCommand, _
			   .ExecuteCode, _
			   .UndefinedGroup, _
			   .UndefinedGroupID, _
			   .UndefinedSaleItem, _
			   .UndefinedSaleItemID, _
			   .CalcCategories, _
			   .CalcFinancial, _
			   .CalcVariance, _
			   .CalcSalesGeneral, _
			   .BackAfterMidnight, _
			   .PrintRewardsSummary, _
			   .IPAddress, _
			   .CheckIPAddress, _
			   .POSStatus, _
			   .POSStoreCode, _
			   .AllowPOSStaffUpdate, _
			   .AllowPOSProductUpdate, _
			   transaction, _
			   0, _
			   False)

				' This evicts the whole cache after the insert, in the same way as the update.
				ServiceCache.RemovePollPosConfigurations("")

			End With
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return rowsAffected

	End Function


#End Region

	Public Shared Function ListEntitiesByPosID(ByVal PollPosID As Integer) As EntityList
		Const methodName As String = "ListEntitiesByPosId"
		Dim results As EntityList = Nothing
		Try
			' The EntityList is built from the open reader, which is disposed when the Using block
			' ends.
			Using reader As IDataReader = PollConfigurationRepository.GetEntitiesByPollPosID_Reader(PollPosID)
				results = New EntityList(reader)
			End Using

		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try

		Return results

	End Function

End Class


Public Class PollConfigurationServiceWrapper
	Implements IPollConfigurationService

	Public Function GetPollConfigurationByEntity(ByVal entityID As Long) As Brinofen.BusinessObjects.PollConfiguration Implements IPollConfigurationService.GetPollConfigurationByEntity
		' Passing Nothing means this lookup never joins a caller's transaction.
		Return PollConfigurationService.GetPollConfigurationByEntity(entityID, Nothing)
	End Function

End Class
