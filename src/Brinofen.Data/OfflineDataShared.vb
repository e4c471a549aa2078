Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over DataUtility for float movements and their summaries, register floats
    ''' and their summaries, offline values, offline sync records and sync tokens. Each method
    ''' builds SqlParameters by name and passes Nothing as DataUtility's third argument. It passes
    ''' the optional transaction through unchanged and returns the reader, count or converted scalar
    ''' that DataUtility gives back. The parameter names must match those of the database command,
    ''' since values are bound by name and not by position.
    ''' </summary>
    Public Class OfflineDataShared

        ''' <summary>
        ''' Every value is Object, so each SqlParameter takes its SQL type from the runtime value. A
        ''' Decimal amount goes as Decimal, a Double as Float, a DateTime as SQL DateTime and a
        ''' String witnessName as NVarChar sized to its length. Pass DBNull.Value for a database
        ''' null. A value of Nothing leaves that parameter unset.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovement_Insert(
            ByVal entityID As Object,
            ByVal floatMovementTypeID As Object,
            ByVal storeTimestamp As Object,
            ByVal amount As Object,
            ByVal expectedAmount As Object,
            ByVal runningTotal As Object,
            ByVal managerID As Object,
            ByVal teamMemberID As Object,
            ByVal witnessName As Object,
            ByVal variance As Object,
            ByVal referenceID As Object,
            ByVal floatMovementSummaryID As Object,
            ByVal syncId As Object,
            ByVal floatMovementDate As Object,
            ByVal floatMovementID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' floatMovementID and floatMovementSummaryID go as input parameters, SqlParameter's
            ' default direction, and are not read after the call. An identifier the database
            ' assigns is not returned through this method.
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovement_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatMovementTypeID", floatMovementTypeID),
                New SqlParameter("@storeTimestamp", storeTimestamp),
                New SqlParameter("@amount", amount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@witnessName", witnessName),
                New SqlParameter("@variance", variance),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@floatMovementSummaryID", floatMovementSummaryID),
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@floatMovementDate", floatMovementDate),
                New SqlParameter("@floatMovementID", floatMovementID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' syncId is typed Guid here and goes as UniqueIdentifier. The insert and update take
        ''' syncId as Object, so a String passed there goes as NVarChar and its conversion to the
        ''' key type is left to the server.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovement_SelectBySyncId_Reader(
            ByVal syncId As Guid,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovement_SelectBySyncId", {New SqlParameter("@syncId", syncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same fifteen named values as qryRENVATECFloatMovement_Insert, with syncId
        ''' moved first. A value added to one method is missing from the other unless it is added
        ''' there too.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovement_UpdateBySyncId(
            ByVal syncId As Object,
            ByVal entityID As Object,
            ByVal floatMovementTypeID As Object,
            ByVal storeTimestamp As Object,
            ByVal amount As Object,
            ByVal expectedAmount As Object,
            ByVal runningTotal As Object,
            ByVal managerID As Object,
            ByVal teamMemberID As Object,
            ByVal witnessName As Object,
            ByVal variance As Object,
            ByVal referenceID As Object,
            ByVal floatMovementSummaryID As Object,
            ByVal floatMovementDate As Object,
            ByVal floatMovementID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovement_UpdateBySyncId", {
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatMovementTypeID", floatMovementTypeID),
                New SqlParameter("@storeTimestamp", storeTimestamp),
                New SqlParameter("@amount", amount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@witnessName", witnessName),
                New SqlParameter("@variance", variance),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@floatMovementSummaryID", floatMovementSummaryID),
                New SqlParameter("@floatMovementDate", floatMovementDate),
                New SqlParameter("@floatMovementID", floatMovementID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes twelve Object values under the same null rules as the float movement insert:
        ''' DBNull.Value for a database null, and Nothing leaves a parameter unset.
        ''' floatMovementSummaryID is again input only and is not read back after the call.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovementSummary_Insert(
            ByVal entityID As Object,
            ByVal tradingDay As Object,
            ByVal lastClosing As Object,
            ByVal tillTopup As Object,
            ByVal tillSkim As Object,
            ByVal notesBanking As Object,
            ByVal changeReceived As Object,
            ByVal otherAdjustment As Object,
            ByVal expectedCount As Object,
            ByVal actualCount As Object,
            ByVal syncId As Object,
            ByVal floatMovementSummaryID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovementSummary_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@lastClosing", lastClosing),
                New SqlParameter("@tillTopup", tillTopup),
                New SqlParameter("@tillSkim", tillSkim),
                New SqlParameter("@notesBanking", notesBanking),
                New SqlParameter("@changeReceived", changeReceived),
                New SqlParameter("@otherAdjustment", otherAdjustment),
                New SqlParameter("@expectedCount", expectedCount),
                New SqlParameter("@actualCount", actualCount),
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@floatMovementSummaryID", floatMovementSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Typed Guid lookup. The summary insert and update accept syncId as Object, so the
        ''' inferred SQL type there depends on what the caller passes.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovementSummary_SelectBySyncId_Reader(
            ByVal syncId As Guid,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovementSummary_SelectBySyncId", {New SqlParameter("@syncId", syncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same twelve names as qryRENVATECFloatMovementSummary_Insert, with syncId
        ''' first. Keep the two lists in step when adding a column.
        ''' </summary>
        Public Shared Function qryRENVATECFloatMovementSummary_UpdateBySyncId(
            ByVal syncId As Object,
            ByVal entityID As Object,
            ByVal tradingDay As Object,
            ByVal lastClosing As Object,
            ByVal tillTopup As Object,
            ByVal tillSkim As Object,
            ByVal notesBanking As Object,
            ByVal changeReceived As Object,
            ByVal otherAdjustment As Object,
            ByVal expectedCount As Object,
            ByVal actualCount As Object,
            ByVal floatMovementSummaryID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovementSummary_UpdateBySyncId", {
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@lastClosing", lastClosing),
                New SqlParameter("@tillTopup", tillTopup),
                New SqlParameter("@tillSkim", tillSkim),
                New SqlParameter("@notesBanking", notesBanking),
                New SqlParameter("@changeReceived", changeReceived),
                New SqlParameter("@otherAdjustment", otherAdjustment),
                New SqlParameter("@expectedCount", expectedCount),
                New SqlParameter("@actualCount", actualCount),
                New SqlParameter("@floatMovementSummaryID", floatMovementSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Each Offline getter takes one Long identifier, sent as BigInt, and returns DataUtility's
        ''' reader still open. The caller must close it before running another command on the same
        ''' connection, unless MARS is enabled.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_GetBanking_Reader(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetBanking", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetBankingDeposits_Reader(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetBankingDeposits", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' floatCountID here and bankingFloatCountID in the next method are different parameter
        ''' names of the same Long type. The name written here is what the database command binds,
        ''' so the two cannot be swapped.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_GetBankingFloatCount_Reader(
            ByVal floatCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetBankingFloatCount", {New SqlParameter("@floatCountID", floatCountID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetBankingTransactionsByFloatCount_Reader(
            ByVal bankingFloatCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetBankingTransactionsByFloatCount", {New SqlParameter("@bankingFloatCountID", bankingFloatCountID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetCashCounts_Reader(
            ByVal cashCountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetCashCounts", {New SqlParameter("@cashCountID", cashCountID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetFloatMovements_Reader(
            ByVal transactionCashCountId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetFloatMovements", {New SqlParameter("@transactionCashCountId", transactionCashCountId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed only on entityId. Which movements count as latest is decided by the database
        ''' command, not by this method.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_GetLatestFloatMovements_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetLatestFloatMovements", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetLatestRegisterFloatMovements_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetLatestRegisterFloatMovements", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECOffline_GetOfflineValues_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reads by entityID the values that qryRENVATECOffline_UpdateOfflineValues writes by
            ' the same key.
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetOfflineValues", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' referenceID is Integer here, though the register float insert takes referenceID as Long.
        ''' A reference above 2,147,483,647 cannot be passed to this query. movementType is Object,
        ''' so DBNull.Value can be sent for it, and its SQL type follows the runtime value.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_GetRegisterFloatMovements_Reader(
            ByVal entityId As Long,
            ByVal movementType As Object,
            ByVal referenceID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetRegisterFloatMovements", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@movementType", movementType),
                New SqlParameter("@referenceID", referenceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' cashupId goes as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_GetTransactionCashDeposits_Reader(
            ByVal cashupId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOffline_GetTransactionCashDeposits", {New SqlParameter("@cashupId", cashupId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' floatValue is a Double and goes as SQL Float. The register float methods below send
        ''' their amounts as Decimal.
        ''' </summary>
        Public Shared Function qryRENVATECOffline_UpdateOfflineValues(
            ByVal entityID As Long,
            ByVal floatValue As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECOffline_UpdateOfflineValues", {New SqlParameter("@entityID", entityID), New SqlParameter("@floatValue", floatValue)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' searchFromSyncId is a Long position, separate from the Guid syncId used by the movement
        ''' tables. Which record counts as next relative to it is decided by the database command.
        ''' </summary>
        Public Shared Function qryRENVATECOfflineSync_GetNext_Reader(
            ByVal entityId As Long,
            ByVal searchFromSyncId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECOfflineSync_GetNext", {New SqlParameter("@entityId", entityId), New SqlParameter("@searchFromSyncId", searchFromSyncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' CInt turns a Nothing scalar into 0. It throws InvalidCastException on DBNull.Value and
        ''' OverflowException on a numeric result beyond Integer range, so a missing count and a
        ''' zero count both read as 0 here.
        ''' </summary>
        Public Shared Function qryRENVATECOfflineSync_GetNumberReady_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECOfflineSync_GetNumberReady", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' offlineSyncId is Integer, while qryRENVATECOfflineSync_GetNext takes its search position
        ''' as Long. An identifier must fit Integer range to be passed here.
        ''' </summary>
        Public Shared Function qryRENVATECOfflineSync_SetComplete(
            ByVal offlineSyncId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECOfflineSync_SetComplete", {New SqlParameter("@offlineSyncId", offlineSyncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every argument is strongly typed, so none can carry a database null. Each DateTime goes
        ''' as SQL DateTime and must fall within that type's range, which DateTime.MinValue does
        ''' not. Decimal amounts keep their own precision and scale, isCurrentValue goes as Bit, and
        ''' syncId goes as UniqueIdentifier.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_Insert(
            ByVal entityID As Long,
            ByVal registerFloatMovementTypeID As Long,
            ByVal storeTimeStamp As DateTime,
            ByVal calendarDay As DateTime,
            ByVal floatNumber As Integer,
            ByVal amount As Decimal,
            ByVal expectedAmount As Decimal,
            ByVal variance As Decimal,
            ByVal runningTotal As Decimal,
            ByVal runningTotalAllRegisterFloats As Decimal,
            ByVal managerID As Long,
            ByVal teamMemberID As Long,
            ByVal referenceID As Long,
            ByVal isCurrentValue As Boolean,
            ByVal registerFloatMovementSummaryID As Long,
            ByVal syncId As Guid,
            ByVal registerFloatMovementID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' registerFloatMovementID and registerFloatMovementSummaryID are input-only here as
            ' well and are not read back after the call.
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovement_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerFloatMovementTypeID", registerFloatMovementTypeID),
                New SqlParameter("@storeTimeStamp", storeTimeStamp),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@amount", amount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@variance", variance),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@runningTotalAllRegisterFloats", runningTotalAllRegisterFloats),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@isCurrentValue", isCurrentValue),
                New SqlParameter("@registerFloatMovementSummaryID", registerFloatMovementSummaryID),
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@registerFloatMovementID", registerFloatMovementID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' floatNumber is Object here, although the register insert and update take it as Integer.
        ''' DBNull.Value can therefore be sent, and what is reset for a null float number is decided
        ''' by the database command.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_ResetFloatIsCurrent(
            ByVal entityId As Long,
            ByVal floatNumber As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovement_ResetFloatIsCurrent", {New SqlParameter("@entityId", entityId), New SqlParameter("@floatNumber", floatNumber)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed on entityId alone, with no float number, unlike
        ''' qryRENVATECRegisterFloatMovement_ResetFloatIsCurrent.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_ResetIsCurrent(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovement_ResetIsCurrent", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Typed Guid lookup matching the register float movement insert and update, which also
        ''' take syncId as Guid.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_SelectBySyncId_Reader(
            ByVal syncId As Guid,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRegisterFloatMovement_SelectBySyncId", {New SqlParameter("@syncId", syncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same seventeen typed values as qryRENVATECRegisterFloatMovement_Insert, with
        ''' syncId moved first. A column added to one method is missing from the other unless it is
        ''' added there too.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovement_UpdateBySyncId(
            ByVal syncId As Guid,
            ByVal entityID As Long,
            ByVal registerFloatMovementTypeID As Long,
            ByVal storeTimeStamp As DateTime,
            ByVal calendarDay As DateTime,
            ByVal floatNumber As Integer,
            ByVal amount As Decimal,
            ByVal expectedAmount As Decimal,
            ByVal variance As Decimal,
            ByVal runningTotal As Decimal,
            ByVal runningTotalAllRegisterFloats As Decimal,
            ByVal managerID As Long,
            ByVal teamMemberID As Long,
            ByVal referenceID As Long,
            ByVal isCurrentValue As Boolean,
            ByVal registerFloatMovementSummaryID As Long,
            ByVal registerFloatMovementID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovement_UpdateBySyncId", {
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerFloatMovementTypeID", registerFloatMovementTypeID),
                New SqlParameter("@storeTimeStamp", storeTimeStamp),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@amount", amount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@variance", variance),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@runningTotalAllRegisterFloats", runningTotalAllRegisterFloats),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@isCurrentValue", isCurrentValue),
                New SqlParameter("@registerFloatMovementSummaryID", registerFloatMovementSummaryID),
                New SqlParameter("@registerFloatMovementID", registerFloatMovementID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' tradingDay and lastUsed are non-nullable DateTime values. A summary with no last-used
        ''' time cannot be written through this method, and the caller must supply a value within
        ''' SQL DateTime's range.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovementSummary_Insert(
            ByVal entityID As Long,
            ByVal floatNumber As Integer,
            ByVal tradingDay As DateTime,
            ByVal lastClosingCount As Decimal,
            ByVal lastUsed As DateTime,
            ByVal openingCount As Decimal,
            ByVal topup As Decimal,
            ByVal skim As Decimal,
            ByVal closingCount As Decimal,
            ByVal syncId As Guid,
            ByVal registerFloatMovementSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovementSummary_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@lastClosingCount", lastClosingCount),
                New SqlParameter("@lastUsed", lastUsed),
                New SqlParameter("@openingCount", openingCount),
                New SqlParameter("@topup", topup),
                New SqlParameter("@skim", skim),
                New SqlParameter("@closingCount", closingCount),
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@registerFloatMovementSummaryID", registerFloatMovementSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Typed Guid lookup for register float summaries.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovementSummary_SelectBySyncId_Reader(
            ByVal syncId As Guid,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRegisterFloatMovementSummary_SelectBySyncId", {New SqlParameter("@syncId", syncId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same eleven names as qryRENVATECRegisterFloatMovementSummary_Insert, with
        ''' syncId first.
        ''' </summary>
        Public Shared Function qryRENVATECRegisterFloatMovementSummary_UpdateBySyncId(
            ByVal syncId As Guid,
            ByVal entityID As Long,
            ByVal floatNumber As Integer,
            ByVal tradingDay As DateTime,
            ByVal lastClosingCount As Decimal,
            ByVal lastUsed As DateTime,
            ByVal openingCount As Decimal,
            ByVal topup As Decimal,
            ByVal skim As Decimal,
            ByVal closingCount As Decimal,
            ByVal registerFloatMovementSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRegisterFloatMovementSummary_UpdateBySyncId", {
                New SqlParameter("@syncId", syncId),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatNumber", floatNumber),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@lastClosingCount", lastClosingCount),
                New SqlParameter("@lastUsed", lastUsed),
                New SqlParameter("@openingCount", openingCount),
                New SqlParameter("@topup", topup),
                New SqlParameter("@skim", skim),
                New SqlParameter("@closingCount", closingCount),
                New SqlParameter("@registerFloatMovementSummaryID", registerFloatMovementSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' syncToken goes as NVarChar sized to the string, and a Nothing token leaves the parameter
        ''' unset. CInt maps a Nothing scalar to 0 and throws InvalidCastException on DBNull.Value.
        ''' </summary>
        Public Shared Function qryRENVATECSyncToken_CheckExists_Scalar(
            ByVal syncToken As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSyncToken_CheckExists", {New SqlParameter("@syncToken", syncToken)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' responseCount goes as Int. This method does not run qryRENVATECSyncToken_CheckExists
        ''' first, so any check for an existing token is left to the caller.
        ''' </summary>
        Public Shared Function qryRENVATECSyncToken_Insert(
            ByVal syncToken As String,
            ByVal responseCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSyncToken_Insert", {New SqlParameter("@syncToken", syncToken), New SqlParameter("@responseCount", responseCount)}, Nothing, transaction)
        End Function
    End Class

End Namespace
