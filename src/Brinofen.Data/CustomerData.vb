Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class CustomerData

        Public Shared Function qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword_Reader(
            ByVal schemeName As String,
            ByVal cardNumber As String,
            ByVal pINCode As String,
            ByVal localEntityTime As Date,
            ByVal entityID As Integer,
            ByVal customerPassword As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRewardsCustomerLoginOrCreate_ByCardNumberPINPassword", {
                New SqlParameter("@schemeName", schemeName),
                New SqlParameter("@cardNumber", cardNumber),
                New SqlParameter("@pINCode", pINCode),
                New SqlParameter("@localEntityTime", localEntityTime),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@customerPassword", customerPassword)}, Nothing, transaction)
        End Function
    End Class

End Namespace
