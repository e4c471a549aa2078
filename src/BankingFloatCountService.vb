' Static service methods for float counts, change-fund balances, float-count settings and float
' movements. Each method calls a stored query and routes failures through the "Service Policy"
' exception policy, returning Nothing or -1 when a failure is swallowed. SelectFloatCountList
' calls SelectFloatCount once per day. IsFloatCountAuthorised and GetChangeFundBalanceByEntityDate
' build on the single-row readers. Per-entity settings are memoised in one dictionary held by
' ServiceCache under an empty key, and inserting or deleting an entity setting clears that whole
' dictionary so later lookups reload. FloatMovementAdd drops the entity from EntityService's cache
' after a successful write.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Data
Imports Brinofen.Common
Imports Brinofen.Core.Services
Imports Brinofen.Services.Cash.Interfaces
Imports Brinofen.Configuration
Imports Brinofen.Data.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient


Public Class BankingFloatCountService
    ''' <summary>
    ''' Builds one entry per day from startDate to endDate inclusive, always passing create as True.
    ''' For example, 1 to 3 March makes three calls. If startDate is later than endDate, an empty
    ''' list is returned. An entry is Nothing for a day where SelectFloatCount found no row.
    ''' </summary>
    Public Shared Function SelectFloatCountList(ByVal entityID As Int64, _
                                               ByVal startDate As Date, ByVal endDate As Date, _
                                               ByVal bankingTypeID As Int32) As FloatCountList
        Dim returnValue As New FloatCountList

        ' The comparison includes the time of day, because AddDays keeps it. For example, a start
        ' of 1 Mar 10:00 and an end of 3 Mar 00:00 visits only 1 and 2 March, since 3 Mar 10:00 is
        ' later than the end. startDate is ByVal, so advancing it leaves the caller's value
        ' unchanged.
        While startDate <= endDate
            returnValue.Add(SelectFloatCount(entityID, startDate, bankingTypeID, True))
            startDate = startDate.AddDays(1)
        End While
        Return returnValue
    End Function

    ''' <summary>
    ''' Only the first row of the reader is used. When there is no row, the result is Nothing. The
    ''' create flag is passed straight to the query, which decides its effect.
    ''' </summary>
    Public Shared Function SelectFloatCount(ByVal entityID As Int64, ByVal selectedDate As Date, ByVal bankingTypeID As Int32, ByVal create As Boolean) As FloatCount

        Dim returnValue As FloatCount = Nothing
        Try
            Using dr As IDataReader = qryRENVATECBankingFloatCount_Select_Reader(entityID, selectedDate, bankingTypeID, create)
                If dr.Read Then
                    returnValue = New FloatCount(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Passes all five values straight to the query and returns its result, or -1 if a failure is
    ''' swallowed.
    ''' </summary>
    Public Shared Function Authorise(ByVal comments As String, ByVal authorisedBy1 As String, ByVal authorisedBy2 As String, ByVal floatcountID As Int64, ByVal authorisedTime As Date) As Integer
        Dim returnValue As Integer = -1
        Try

            returnValue = qryRENVATECBankingFloatCount_Authorise(comments, authorisedBy1, authorisedBy2, floatcountID, authorisedTime)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Takes the compare amount, total and variance from the CashCount. The safe amounts, safe
    ''' reference IDs and petty cash are filled with Double.MinValue or Long.MinValue markers. The
    ''' write joins the caller's transaction, so committing or rolling back is left to the caller. A
    ''' Nothing count raises inside the Try and so goes through the policy.
    ''' </summary>
    Public Shared Function UpdateFromCashCount(ByVal floatCountRefID As Long, ByVal count As CashCount, ByVal floatcountID As Long, ByVal transaction As SqlTransaction) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = qryRENVATECBankingFloatCount_Update(floatCountRefID, count.AmountToCompare, count.Total, count.Variance, _
                                                         Double.MinValue, Double.MinValue, Long.MinValue, Long.MinValue, _
                                                         Double.MinValue, floatcountID, transaction)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function
    ''' <summary>
    ''' Calls the same update query as UpdateFromCashCount, but with every value supplied by the
    ''' caller and no transaction argument.
    ''' </summary>
    Public Shared Function Update(ByVal floatCountRefID As Long, ByVal float As Double, ByVal total As Double, ByVal variance As Double, _
                                                         ByVal topSafe As Double, ByVal bottomSafe As Double, ByVal topSafeCountRefID As Long, ByVal bottomSafeCountRefID As Long, _
                                                         ByVal pettyCash As Double, ByVal floatcountID As Long) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = qryRENVATECBankingFloatCount_Update(floatCountRefID, float, total, variance, topSafe, bottomSafe, topSafeCountRefID, bottomSafeCountRefID, pettyCash, floatcountID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

    ''' <summary>
    ''' Has no Try/Catch, so query failures reach the caller directly rather than through the
    ''' policy. Only a value of exactly 1 gives True. Any other value, including the untouched
    ''' starting 0, gives False.
    ''' </summary>
    Public Shared Function IsFloatCountAuthorised(ByVal floatCountID As Int64) As Boolean
        Dim authorised As Int32 = 0
        qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised(floatCountID, authorised)
        If authorised = 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Resolves the validation service from the IoC container on every call and returns its answer
    ''' unchanged, without any exception policy.
    ''' </summary>
    Public Shared Function IsNewStore(ByVal entityId As Int64) As Boolean
        Dim bankingFloatCountValidationService As IBankingFloatCountValidationService = IoC.Resolve(Of IBankingFloatCountValidationService)()
        Return bankingFloatCountValidationService.IsNewStore(entityId)
    End Function

    ''' <summary>
    ''' Passes create as False, so the lookup does not ask for a record to be made. A missing row
    ''' and a swallowed failure both give Nothing, which is reported as not authorised.
    ''' </summary>
    Public Shared Function IsFloatCountAuthorised(ByVal entityID As Long, ByVal selectedDate As Date, ByVal bankingTypeID As Integer) As Boolean
        Dim _floatCount As FloatCount = SelectFloatCount(entityID, selectedDate, bankingTypeID, False)
        If _floatCount IsNot Nothing Then
            If _floatCount.Authorised = True Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Sends every FloatCount property to the insert by position, so the order here must match the
    ''' query's parameter order. The transaction defaults to Nothing when the caller has none.
    ''' </summary>
    Public Shared Function InsertBankingFloatCount(ByVal floatCount As FloatCount, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            With floatCount
                returnValue = qryRENVATECBankingFloatCount_Insert( _
                    .EntityID, _
                    .FloatDate, _
                    .TimeStamp, _
                    .Float, _
                    .Total, _
                    .Variance, _
                    .FloatCountRefID, _
                    .TopSafe, _
                    .TopSafeCountRefID, _
                    .BottomSafe, _
                    .BottomSafeCountRefID, _
                    .Skims, _
                    .FinalDrop, _
                    .Comments, _
                    .PettyCash, _
                    .PettyCashAuthorisedBy, _
                    .AuthorisedBy1, _
                    .AuthorisedBy2, _
                    .Authorised, _
                    .BankingTypeID, _
                    .FloatCountID, _
                    transaction)

            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return returnValue
    End Function

#Region "Fund Balance"
    ''' <summary>
    ''' Reads only the first row the query returns. When the query yields nothing, the result is
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetLatestFloatCountWithChangeFundByEntityDate(entityID As Int64, floatDate As Date) As BankingFloatCount
        Dim result As BankingFloatCount = Nothing
        Try
            Using dr As IDataReader = qryRENVATECBankingTransaction_GetChangeFundBalanceByEntityDate_Reader(entityID, floatDate)
                If dr.Read Then
                    result = New BankingFloatCount(dr, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the Total of that float count as a Decimal, or 0 when there is no record. For
    ''' example, a Total of 152.5 gives 152.5D.
    ''' </summary>
    Public Shared Function GetChangeFundBalanceByEntityDate(entityID As Int64, floatDate As Date) As Decimal
        Dim result As Decimal = 0
        Dim _latestBankingFloatCountWithChangeFund As BankingFloatCount = GetLatestFloatCountWithChangeFundByEntityDate(entityID, floatDate)
        If _latestBankingFloatCountWithChangeFund IsNot Nothing Then
            ' Double.MinValue is treated as an unset total and mapped to 0D. The check is needed
            ' because CDec of Double.MinValue is far outside the Decimal range and would throw an
            ' OverflowException.
            result = If(_latestBankingFloatCountWithChangeFund.Total = Double.MinValue, 0D, CDec(_latestBankingFloatCountWithChangeFund.Total))
        End If
        Return result
    End Function
#End Region

#Region "Bankings FloatCount Settings"

    ''' <summary>
    ''' Reads by settings ID directly, without using the per-entity cache.
    ''' </summary>
    Public Shared Function FloatCountSettings_GetByID(ByVal floatCountSettingsID As Integer) As FloatCountSettings

        Dim returnValue As FloatCountSettings = Nothing
        Try
            Using dr As IDataReader = qryRENVATECFloatCountSettings_GetByID_Reader(floatCountSettingsID)
                If dr.Read Then
                    returnValue = New FloatCountSettings(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Same lookup without a transaction.
    ''' </summary>
    Public Shared Function FloatCountSettings_GetByEntityID(ByVal entityId As Long) As FloatCountSettings
        Return FloatCountSettings_GetByEntityID(entityId, Nothing)
    End Function

    ''' <summary>
    ''' Entity lookups go through a shared dictionary, which is created and registered with
    ''' ServiceCache on first use. A Nothing result is also cached. So an entity with no settings
    ''' row skips the query on later calls until the cache is cleared.
    ''' </summary>
    Public Shared Function FloatCountSettings_GetByEntityID(ByVal entityId As Long, ByVal transaction As SqlTransaction) As FloatCountSettings

        Dim returnValue As FloatCountSettings = Nothing
        Dim cache As IDictionary(Of Long, FloatCountSettings) = ServiceCache.GetFloatCountSettings("")
        If cache Is Nothing Then
            cache = New ThreadSafeDictionary(Of Long, FloatCountSettings)
            ServiceCache.InsertFloatCountSettings(cache, "")
        End If
        If cache.ContainsKey(entityId) Then
            returnValue = cache(entityId)
        Else
            Try
                Using dr As IDataReader = qryRENVATECFloatCountSettings_ListByEntityID_Reader(entityId, transaction)
                    If dr.Read Then
                        returnValue = New FloatCountSettings(dr)
                    End If
                End Using
                ' Reached only when the query succeeds. A swallowed failure leaves the entity
                ' uncached, so the next call queries again.
                cache.Add(entityId, returnValue)
            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        End If
        Return returnValue

    End Function

    ''' <summary>
    ''' Looks up settings by description text. It takes the first row only and does not use the
    ''' cache.
    ''' </summary>
    Public Shared Function GetByDescription(ByVal floatCountDescription As String) As FloatCountSettings
        Dim returnValue As FloatCountSettings = Nothing
        Try
            Using dr As IDataReader = qryRENVATECFloatCountSettings_GetByDescription_Reader(floatCountDescription)
                If dr.Read Then
                    returnValue = New FloatCountSettings(dr)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    Public Shared Function DeleteEntityFloatCountSetting(floatCountSettingsID As Int32, entityID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Dim settingsCache As IDictionary(Of Long, FloatCountSettings) = ServiceCache.GetFloatCountSettings("")
        ' Clears settings for every entity, not just this one, so all later
        ' FloatCountSettings_GetByEntityID calls reload. The clear runs before the delete and
        ' happens even if the delete fails.
        If settingsCache IsNot Nothing Then settingsCache.Clear()
        Try
            returnValue = qryRENVATECEntityFloatCountSettings_DeleteEntityFloatCountSetting(floatCountSettingsID, _
                                                                                    entityID, _
                                                                                    transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    Public Shared Function InsertEntityFloatCountSetting(floatCountSettingsID As Int32, entityID As Int64, Optional transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Dim settingsCache As IDictionary(Of Long, FloatCountSettings) = ServiceCache.GetFloatCountSettings("")
        ' Clears the whole settings cache before the insert, for the same reason as in
        ' DeleteEntityFloatCountSetting.
        If settingsCache IsNot Nothing Then settingsCache.Clear()
        Try
            returnValue = qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting(floatCountSettingsID, _
                                                                                    entityID, _
                                                                                    transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function
#End Region

#Region "Float Movement"
    Public Shared Function FloatMovementAdd(ByVal entityID As Int64, ByVal storeTime As DateTime, _
                                      ByVal tradingDay As DateTime, ByVal floatMovementTypeID As Int32, _
                                      ByVal adjustmentAmount As Decimal, ByVal expectedAmount As Decimal, _
                                      ByVal runningTotal As Decimal, ByVal managerID As Int64, ByVal teamMemberID As Int64, _
                                      ByVal witnessName As String, ByVal variance As Decimal, ByVal referenceID As Int64, _
                                      Optional ByVal isDataAssuranceAdjustment As Boolean = False, Optional ByVal dataAdjustmentAmount As Decimal = 0D) As Int32
        ' Forwards to the full overload with no transaction. The data assurance flag and amount
        ' default to False and 0.
        Return FloatMovementAdd(entityID, storeTime, tradingDay, floatMovementTypeID, adjustmentAmount, expectedAmount, runningTotal, managerID, teamMemberID, witnessName, variance, referenceID, isDataAssuranceAdjustment, dataAdjustmentAmount, Nothing)
    End Function

    Public Shared Function FloatMovementAdd(ByVal entityID As Int64, ByVal storeTime As DateTime, _
                                      ByVal tradingDay As DateTime, ByVal floatMovementTypeID As Int32, _
                                      ByVal adjustmentAmount As Decimal, ByVal expectedAmount As Decimal, _
                                      ByVal runningTotal As Decimal, ByVal managerID As Int64, ByVal teamMemberID As Int64, _
                                      ByVal witnessName As String, ByVal variance As Decimal, ByVal referenceID As Int64, _
                                      ByVal isDataAssuranceAdjustment As Boolean, ByVal dataAdjustmentAmount As Decimal, _
                                      ByVal transaction As SqlTransaction) As Int32
        Dim returnValue As Int32 = -1
        Dim legacyFloatCountOnly As Boolean = True
        ' The starting True is always overwritten. The flag is True only when the movement type ID
        ' equals 3.
        legacyFloatCountOnly = floatMovementTypeID = 3

        Try
            ' Runs inside the caller's transaction when one is supplied. tradingDay is sent in two
            ' parameter positions.
            returnValue = qryRENVATECFloatMovement_Add(entityID, storeTime, tradingDay, _
                                     floatMovementTypeID, adjustmentAmount, _
                                     expectedAmount, runningTotal, _
                                     managerID, teamMemberID, witnessName, _
                                     variance, referenceID, _
                                     legacyFloatCountOnly, _
                                     isDataAssuranceAdjustment, _
                                     dataAdjustmentAmount, _
                                     tradingDay, _
                                     transaction)

            'Removes entity from cache
            EntityService.RemoveEntityFromCache(entityID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Reads every matching row for one calendar day and movement type into a list. includeDeleted
    ''' is passed through to the query. The result is Nothing only when a failure is swallowed.
    ''' </summary>
    Public Shared Function ListFloatMovement(ByVal entityID As Int64, ByVal calendarDay As Date, ByVal floatMovementTypeID As Short, ByVal includeDeleted As Boolean) As FloatMovementList

        Dim returnValue As FloatMovementList = Nothing

        Try
            Using dr As IDataReader = qryRENVATECFloatMovement_ListByEntityDateType_Reader(entityID, calendarDay, floatMovementTypeID, includeDeleted)
                returnValue = New FloatMovementList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function

    ''' <summary>
    ''' Same as ListFloatMovement, but bounded by a start and end time instead of a single day. How
    ''' the bounds compare is left to the query.
    ''' </summary>
    Public Shared Function ListFloatMovementByDateRange(ByVal entityID As Int64, _
                                                  ByVal startTime As DateTime, _
                                                  ByVal endTime As DateTime, _
                                                  ByVal floatMovementTypeID As Short, _
                                                  ByVal includeDeleted As Boolean) As FloatMovementList

        Dim returnValue As FloatMovementList = Nothing

        Try
            Using dr As IDataReader = qryRENVATECFloatMovement_ListByEntityDateRangeType_Reader(entityID, startTime, endTime, floatMovementTypeID, includeDeleted)
                returnValue = New FloatMovementList(dr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return returnValue

    End Function
#End Region


End Class
