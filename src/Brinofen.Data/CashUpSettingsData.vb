Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class CashUpSettingsData

        Public Shared Function qryMMSCashUpSettings_DeleteByCashupSettingsID(
            ByVal cashupSettingsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCashUpSettings_DeleteByCashupSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSCashUpSettings_GetByDescription_Reader(
            ByVal cashupDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_GetByDescription", {New SqlParameter("@cashupDescription", cashupDescription)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCashUpSettings_InsertUpdate(
            ByVal cashupSettingsID As Object,
            ByVal description As Object,
            ByVal useBlindCount As Object,
            ByVal useStartingFloatCount As Object,
            ByVal useFixedFloat As Object,
            ByVal cashCountDisplay As Object,
            ByVal allowRelease As Object,
            ByVal recountAllowance As Object,
            ByVal registerCountVisible As Object,
            ByVal floatCountVisible As Object,
            ByVal allowFloatTopUp As Object,
            ByVal floatMinimum As Object,
            ByVal floatDenominationCutoff As Object,
            ByVal floatAutoCalculate As Object,
            ByVal registerCountIncludesSubTotal As Object,
            ByVal registerCountIncludesFloat As Object,
            ByVal countDisplayOrder As Object,
            ByVal varianceToleranceForReason As Object,
            ByVal varianceToleranceForNotification As Object,
            ByVal showTeamMember As Object,
            ByVal showDisclaimers As Object,
            ByVal showKPIs As Object,
            ByVal showCountByMachine As Object,
            ByVal showSkims As Object,
            ByVal showCards As Object,
            ByVal showCatering As Object,
            ByVal showVouchers As Object,
            ByVal showCheques As Object,
            ByVal showVoucherCheques As Object,
            ByVal showPaidIn As Object,
            ByVal showPaidOut As Object,
            ByVal showCashOut As Object,
            ByVal showGiftCertificatesSold As Object,
            ByVal showGiftCertificatesRedeemed As Object,
            ByVal showBankingEnvelope As Object,
            ByVal allowSalesRefresh As Object,
            ByVal showTeamMemberAuthorisation As Object,
            ByVal showDeposit As Object,
            ByVal showLoyaltyCard As Object,
            ByVal showCardIndividual As Object,
            ByVal showChequeDetailButton As Object,
            ByVal useStoreClose As Object,
            ByVal fixedStartingFloatRecon As Object,
            ByVal showStartingFloatVarianceReason As Object,
            ByVal createSkimsFromCashup As Object,
            ByVal createChequesFromCashup As Object,
            ByVal useStartingFloatFromPOS As Object,
            ByVal showNonSales As Object,
            ByVal showCashierClose As Object,
            ByVal controlVersion As Object,
            ByVal showCashierForCloseWithoutSales As Object,
            ByVal showVouchersSales As Object,
            ByVal showVouchersOver As Object,
            ByVal registerCountIncludeSkims As Object,
            ByVal showCheckCount As Object,
            ByVal showCouponCount As Object,
            ByVal showCouponOverShort As Object,
            ByVal showTotalBanking As Object,
            ByVal varianceToleranceForReasonMinimumCharacters As Object,
            ByVal checkIfCashupInBanking As Object,
            ByVal showContinue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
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

        Public Shared Function qryMMSCashUpSettings_List(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSCashUpSettings_List", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSCashUpSettings_ListByCashupSettingsID_Reader(
            ByVal cashupSettingsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_ListByCashupSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCashUpSettings_ListByEntityID_Reader(
            ByVal entityID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCashUpSettings_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID(
            ByVal cashupSettingsID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSCashUpSettings_ListEntitiesByCashUpSettingsID", {New SqlParameter("@cashupSettingsID", cashupSettingsID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityCashupSettings_DeleteEntityCashupSetting(
            ByVal cashUpSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityCashupSettings_DeleteEntityCashupSetting", {New SqlParameter("@cashUpSettingsID", cashUpSettingsID), New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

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
