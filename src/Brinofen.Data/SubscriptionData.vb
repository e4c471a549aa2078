Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SubscriptionData

        Public Shared Function qryRENVATECTrans_Subscription_GetByMembership(
            ByVal membershipID As Long,
            ByVal value2 As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' A non-empty value2 overrides tableName as the result table name. For example, value2
            ' "subs" yields a table named "subs", while Nothing or "" falls back to tableName,
            ' which defaults to "table0". value2 itself is never sent to the procedure.
            Return DataUtility.ExecuteDataSet("qryRENVATECTrans_Subscription_GetByMembership", {New SqlParameter("@membershipID", membershipID)}, If(String.IsNullOrEmpty(value2), tableName, value2), connection, transaction)
        End Function
    End Class

End Namespace
