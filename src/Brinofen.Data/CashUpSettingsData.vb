Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that run the qryMMSCashUpSettings procedures, which read, list, save and
    ''' delete a settings record, and the qryMMSEntityCashupSettings procedures, which link an
    ''' entity to a settings record or unlink it. Nothing is cached: every call goes straight to
    ''' DataUtility, and the _Reader methods hand the IDataReader from DataUtility back to the
    ''' caller.
    ''' </summary>
    Public Class CashUpSettingsData

        ''' <summary>
        ''' Here cashupSettingsID is an Integer, sent as int, while
        ''' qryMMSCashUpSettings_InsertUpdate takes it as a Long; a Long ID above 2147483647 cannot
        ''' be passed to this method without an overflow.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_DeleteByCashupSettingsID(
            ByVal cashupSettingsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Returns the Integer from DataUtility.ExecuteNonQuery unchanged, with the transaction
            ' and timeout passed through.
            Return DataUtility.ExecuteNonQuery("qryMMSCashUpSettings_DeleteByCashupSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The caller owns the returned IDataReader and must dispose it, as the repositories in
        ''' Brinofen.Data.Cash do with a Using block; no timeout can be given here.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_GetByDescription_Reader(
            ByVal cashupDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The method name has a _Reader suffix, but the procedure it runs is
            ' qryMMSCashUpSettings_GetByDescription. The cashupDescription goes as nvarchar, and a
            ' Nothing value would leave it unsent rather than NULL.
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_GetByDescription", {New SqlParameter("@cashupDescription", cashupDescription)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends a complete settings record in one call, turning all 61 values into SqlParameters
        ''' named '@' plus the method parameter's own name, and every one is a required argument.
        ''' Types follow each value: most flags are Boolean and go as bit, but showSkims and
        ''' showCheckCount are Integer and go as int. The four float and tolerance amounts are
        ''' Decimal, and cashCountDisplay, recountAllowance and controlVersion are strings.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_InsertUpdate(
            ByVal cashupSettingsID As Long,
            ByVal description As String,
            ByVal useBlindCount As Boolean,
            ByVal useStartingFloatCount As Boolean,
            ByVal useFixedFloat As Boolean,
            ByVal cashCountDisplay As String,
            ByVal allowRelease As Boolean,
            ByVal recountAllowance As String,
            ByVal registerCountVisible As Boolean,
            ByVal floatCountVisible As Boolean,
            ByVal allowFloatTopUp As Boolean,
            ByVal floatMinimum As Decimal,
            ByVal floatDenominationCutoff As Decimal,
            ByVal floatAutoCalculate As Boolean,
            ByVal registerCountIncludesSubTotal As Boolean,
            ByVal registerCountIncludesFloat As Boolean,
            ByVal countDisplayOrder As Integer,
            ByVal varianceToleranceForReason As Decimal,
            ByVal varianceToleranceForNotification As Decimal,
            ByVal showTeamMember As Boolean,
            ByVal showDisclaimers As Boolean,
            ByVal showKPIs As Boolean,
            ByVal showCountByMachine As Boolean,
            ByVal showSkims As Integer,
            ByVal showCards As Boolean,
            ByVal showCatering As Boolean,
            ByVal showVouchers As Boolean,
            ByVal showCheques As Boolean,
            ByVal showVoucherCheques As Boolean,
            ByVal showPaidIn As Boolean,
            ByVal showPaidOut As Boolean,
            ByVal showCashOut As Boolean,
            ByVal showGiftCertificatesSold As Boolean,
            ByVal showGiftCertificatesRedeemed As Boolean,
            ByVal showBankingEnvelope As Boolean,
            ByVal allowSalesRefresh As Boolean,
            ByVal showTeamMemberAuthorisation As Boolean,
            ByVal showDeposit As Boolean,
            ByVal showLoyaltyCard As Boolean,
            ByVal showCardIndividual As Boolean,
            ByVal showChequeDetailButton As Boolean,
            ByVal useStoreClose As Boolean,
            ByVal fixedStartingFloatRecon As Boolean,
            ByVal showStartingFloatVarianceReason As Boolean,
            ByVal createSkimsFromCashup As Boolean,
            ByVal createChequesFromCashup As Boolean,
            ByVal useStartingFloatFromPOS As Boolean,
            ByVal showNonSales As Boolean,
            ByVal showCashierClose As Boolean,
            ByVal controlVersion As String,
            ByVal showCashierForCloseWithoutSales As Boolean,
            ByVal showVouchersSales As Boolean,
            ByVal showVouchersOver As Boolean,
            ByVal registerCountIncludeSkims As Boolean,
            ByVal showCheckCount As Integer,
            ByVal showCouponCount As Boolean,
            ByVal showCouponOverShort As Boolean,
            ByVal showTotalBanking As Boolean,
            ByVal varianceToleranceForReasonMinimumCharacters As Integer,
            ByVal checkIfCashupInBanking As Boolean,
            ByVal showContinue As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Adding a setting means adding a method parameter and a matching SqlParameter here.
            ' The '@' name must match the procedure's parameter, and a misspelling shows up only
            ' when the procedure runs, not at compile time. Here cashupSettingsID is a Long, so it
            ' goes as bigint, unlike the Integer IDs elsewhere in this class.
            Return DataUtility.ExecuteNonQuery("qryMMSCashUpSettings_InsertUpdate", {
                New SqlParameter("@cashupSettingsID", cashupSettingsID),
                New SqlParameter("@description", description),
                New SqlParameter("@useBlindCount", useBlindCount),
                New SqlParameter("@useStartingFloatCount", useStartingFloatCount),
                New SqlParameter("@useFixedFloat", useFixedFloat),
                New SqlParameter("@cashCountDisplay", cashCountDisplay),
                New SqlParameter("@allowRelease", allowRelease),
                New SqlParameter("@recountAllowance", recountAllowance),
                New SqlParameter("@registerCountVisible", registerCountVisible),
                New SqlParameter("@floatCountVisible", floatCountVisible),
                New SqlParameter("@allowFloatTopUp", allowFloatTopUp),
                New SqlParameter("@floatMinimum", floatMinimum),
                New SqlParameter("@floatDenominationCutoff", floatDenominationCutoff),
                New SqlParameter("@floatAutoCalculate", floatAutoCalculate),
                New SqlParameter("@registerCountIncludesSubTotal", registerCountIncludesSubTotal),
                New SqlParameter("@registerCountIncludesFloat", registerCountIncludesFloat),
                New SqlParameter("@countDisplayOrder", countDisplayOrder),
                New SqlParameter("@varianceToleranceForReason", varianceToleranceForReason),
                New SqlParameter("@varianceToleranceForNotification", varianceToleranceForNotification),
                New SqlParameter("@showTeamMember", showTeamMember),
                New SqlParameter("@showDisclaimers", showDisclaimers),
                New SqlParameter("@showKPIs", showKPIs),
                New SqlParameter("@showCountByMachine", showCountByMachine),
                New SqlParameter("@showSkims", showSkims),
                New SqlParameter("@showCards", showCards),
                New SqlParameter("@showCatering", showCatering),
                New SqlParameter("@showVouchers", showVouchers),
                New SqlParameter("@showCheques", showCheques),
                New SqlParameter("@showVoucherCheques", showVoucherCheques),
                New SqlParameter("@showPaidIn", showPaidIn),
                New SqlParameter("@showPaidOut", showPaidOut),
                New SqlParameter("@showCashOut", showCashOut),
                New SqlParameter("@showGiftCertificatesSold", showGiftCertificatesSold),
                New SqlParameter("@showGiftCertificatesRedeemed", showGiftCertificatesRedeemed),
                New SqlParameter("@showBankingEnvelope", showBankingEnvelope),
                New SqlParameter("@allowSalesRefresh", allowSalesRefresh),
                New SqlParameter("@showTeamMemberAuthorisation", showTeamMemberAuthorisation),
                New SqlParameter("@showDeposit", showDeposit),
                New SqlParameter("@showLoyaltyCard", showLoyaltyCard),
                New SqlParameter("@showCardIndividual", showCardIndividual),
                New SqlParameter("@showChequeDetailButton", showChequeDetailButton),
                New SqlParameter("@useStoreClose", useStoreClose),
                New SqlParameter("@fixedStartingFloatRecon", fixedStartingFloatRecon),
                New SqlParameter("@showStartingFloatVarianceReason", showStartingFloatVarianceReason),
                New SqlParameter("@createSkimsFromCashup", createSkimsFromCashup),
                New SqlParameter("@createChequesFromCashup", createChequesFromCashup),
                New SqlParameter("@useStartingFloatFromPOS", useStartingFloatFromPOS),
                New SqlParameter("@showNonSales", showNonSales),
                New SqlParameter("@showCashierClose", showCashierClose),
                New SqlParameter("@controlVersion", controlVersion),
                New SqlParameter("@showCashierForCloseWithoutSales", showCashierForCloseWithoutSales),
                New SqlParameter("@showVouchersSales", showVouchersSales),
                New SqlParameter("@showVouchersOver", showVouchersOver),
                New SqlParameter("@registerCountIncludeSkims", registerCountIncludeSkims),
                New SqlParameter("@showCheckCount", showCheckCount),
                New SqlParameter("@showCouponCount", showCouponCount),
                New SqlParameter("@showCouponOverShort", showCouponOverShort),
                New SqlParameter("@showTotalBanking", showTotalBanking),
                New SqlParameter("@varianceToleranceForReasonMinimumCharacters", varianceToleranceForReasonMinimumCharacters),
                New SqlParameter("@checkIfCashupInBanking", checkIfCashupInBanking),
                New SqlParameter("@showContinue", showContinue)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists settings with no filter. The tableName (default "table0"), connection, transaction
        ''' and timeout go to DataUtility.ExecuteDataSet unchanged.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_List(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The call passes no filter, so the parameter array is empty.
            Return DataUtility.ExecuteDataSet("qryMMSCashUpSettings_List", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns a reader over one settings ID; as with the other _Reader methods, the caller
        ''' must dispose the reader and cannot set a timeout.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_ListByCashupSettingsID_Reader(
            ByVal cashupSettingsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The procedure name drops the _Reader suffix that the method carries.
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_ListByCashupSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Here entityID is an Integer, but it is a Long in the qryMMSEntityCashupSettings methods
        ''' below, so a Long entity ID above 2147483647 cannot reach this lookup.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_ListByEntityID_Reader(
            ByVal entityID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a DataSet for one settings ID, with the same tableName default of "table0" as
        ''' qryMMSCashUpSettings_List.
        ''' </summary>
        Public Shared Function qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID(
            ByVal cashupSettingsID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The tableName, connection, transaction and timeout go straight to
            ' DataUtility.ExecuteDataSet.
            Return DataUtility.ExecuteDataSet("qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The delete and the insert of the entity-to-settings link take the same pair: an Integer
        ''' settings ID, sent as int, and a Long entity ID, sent as bigint. The same SqlTransaction
        ''' can be passed to both so that a delete and an insert commit or roll back together.
        ''' </summary>
        Public Shared Function qryMMSEntityCashupSettings_DeleteEntityCashupSetting(
            ByVal cashUpSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Returns the Integer from DataUtility.ExecuteNonQuery unchanged, as the insert below
            ' does too.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityCashupSettings_DeleteEntityCashupSetting", {New SqlParameter("@cashUpSettingsID", cashUpSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Mirrors the delete above: it takes the same two arguments under the same names and runs
        ''' qryMMSEntityCashupSettings_InsertEntityCashupSetting.
        ''' </summary>
        Public Shared Function qryMMSEntityCashupSettings_InsertEntityCashupSetting(
            ByVal cashUpSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityCashupSettings_InsertEntityCashupSetting", {New SqlParameter("@cashUpSettingsID", cashUpSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
