Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Being a Module, its functions are called without an instance, just like the Shared members
    ''' of the other data classes. Each function forwards one named query to DataUtility.
    ''' </summary>
    Public Module RewardsSchemeUpsellLogData

        ''' <summary>
        ''' Nothing is passed as the connection. The Integer from ExecuteNonQuery is returned as is.
        ''' </summary>
        Public Function qryMMSRewardsSchemeUpsellLog_DeleteByID(
            ByVal rewardsSchemeUpsellLogID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSRewardsSchemeUpsellLog_DeleteByID", {New SqlParameter("@rewardsSchemeUpsellLogID", rewardsSchemeUpsellLogID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The scalar passes through CInt. A Decimal 42D becomes 42, Nothing becomes 0,
        ''' DBNull.Value throws InvalidCastException, and any value above 2,147,483,647 throws
        ''' OverflowException. A result of 0 can therefore mean that the scalar was Nothing.
        ''' </summary>
        Public Function qryMMSRewardsSchemeUpsellLog_Insert(
            ByVal rewardsSchemeID As Long,
            ByVal entityID As Long,
            ByVal customerInformationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSRewardsSchemeUpsellLog_Insert", {
                New SqlParameter("@rewardsSchemeID", rewardsSchemeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@customerInformationID", customerInformationID)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters by scheme only. timeout and the other optional arguments are forwarded to
        ''' ExecuteDataSet.
        ''' </summary>
        Public Function qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeID(
            ByVal rewardsSchemeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeID", {New SqlParameter("@rewardsSchemeID", rewardsSchemeID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Narrows the previous query by customer as well. Both Long ids are sent as BigInt.
        ''' </summary>
        Public Function qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeIDAndCustomerInformationID(
            ByVal rewardsSchemeID As Long,
            ByVal customerInformationID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSRewardsSchemeUpsellLog_ListByRewardsSchemeIDAndCustomerInformationID", {
                New SqlParameter("@rewardsSchemeID", rewardsSchemeID),
                New SqlParameter("@customerInformationID", customerInformationID)}, tableName, connection, transaction, timeout)
        End Function
    End Module

End Namespace
