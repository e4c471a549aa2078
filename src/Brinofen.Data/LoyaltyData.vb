Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers, each running the one stored procedure named in its call. Every method
    ''' forwards its optional transaction as the last DataUtility argument and returns the
    ''' DataUtility result unchanged, with no CInt or other conversion.
    ''' </summary>
    Public Class LoyaltyData

        Public Shared Function qryRENVATECLoyaltyBatchActivation_ActivateCard(
            ByVal loyaltyBatchActivationID As Object,
            ByVal cardNumber As String,
            ByVal entityId As Integer,
            ByVal tenantId As Object,
            ByVal activationDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' SqlClient infers each parameter's SQL type from its value: activationDate as
            ' DateTime, entityId as Int and cardNumber as NVarChar. The Object-typed
            ' loyaltyBatchActivationID and tenantId take whatever type the caller's value has.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLoyaltyBatchActivation_ActivateCard", {
                New SqlParameter("@loyaltyBatchActivationID", loyaltyBatchActivationID),
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@tenantId", tenantId),
                New SqlParameter("@activationDate", activationDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the allocation ID is sent. qryRENVATECLoyaltyBenefitAllocation_GrantBenefits below
        ''' takes the same ID together with a batchId.
        ''' </summary>
        Public Shared Function qryRENVATECLoyaltyBenefitAllocation_Apply(
            ByVal benefitAllocationId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLoyaltyBenefitAllocation_Apply", {New SqlParameter("@benefitAllocationId", benefitAllocationId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLoyaltyBenefitAllocation_GrantBenefits(
            ByVal benefitAllocationId As Integer,
            ByVal batchId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLoyaltyBenefitAllocation_GrantBenefits", {New SqlParameter("@benefitAllocationId", benefitAllocationId), New SqlParameter("@batchId", batchId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLoyaltySchemeCustomerBalance_AddBenefitPoints(
            ByVal customerBalance As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Unlike the methods around it, this one builds no SqlParameter itself. The
            ' customerBalance object goes to RepositoryMapper.Parameters under the single name
            ' customerBalance.
            Return DataUtility.ExecuteNonQuery("qryRENVATECLoyaltySchemeCustomerBalance_AddBenefitPoints", RepositoryMapper.Parameters("customerBalance", customerBalance), Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLoyaltySchemeCustomer_GetByCustomerID_Reader(
            ByVal customerInformationId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader is returned without being closed here, so disposing it falls to the
            ' caller. customerInformationId is a Long and is sent as BigInt.
            Return DataUtility.ExecuteReader("qryRENVATECLoyaltySchemeCustomer_GetByCustomerID", {New SqlParameter("@customerInformationId", customerInformationId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLoyaltyScheme_GetByName_Reader(
            ByVal schemeName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A Nothing schemeName leaves the parameter without a value, which SqlClient treats as
            ' not supplied rather than as NULL. Compare the DBNull substitution in the status
            ' method below.
            Return DataUtility.ExecuteReader("qryRENVATECLoyaltyScheme_GetByName", {New SqlParameter("@schemeName", schemeName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECLoyaltyTenant_ListExternal_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty SqlParameter array, not Nothing, is passed, so the procedure receives no
            ' arguments.
            Return DataUtility.ExecuteReader("qryRENVATECLoyaltyTenant_ListExternal", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRewardsCustomerCards_MoveCustomer(
            ByVal newCustomerInformationId As Long,
            ByVal oldCustomerInformationId As Long,
            ByVal cardNumber As String,
            ByVal activationDate As Date,
            ByVal newLoyaltySchemeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' newCustomerInformationId and oldCustomerInformationId are both Long, so swapping
            ' them at the call site compiles and raises no error here. Only their @ names tell
            ' them apart.
            Return DataUtility.ExecuteNonQuery("qryRENVATECRewardsCustomerCards_MoveCustomer", {
                New SqlParameter("@newCustomerInformationId", newCustomerInformationId),
                New SqlParameter("@oldCustomerInformationId", oldCustomerInformationId),
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@activationDate", activationDate),
                New SqlParameter("@newLoyaltySchemeId", newLoyaltySchemeId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECRewardsCustomerCards_SetStatus(
            ByVal cardNumber As String,
            ByVal status As Integer,
            ByVal reason As Integer,
            ByVal tenantId As Object,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECRewardsCustomerCards_SetStatus", {
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@status", status),
                New SqlParameter("@reason", reason),
                New SqlParameter("@tenantId", tenantId),
                New SqlParameter("@comment", If(comment, CObj(DBNull.Value)))}, Nothing, transaction)
        End Function

    End Class

End Namespace
