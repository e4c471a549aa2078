Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Customer

    Public Class RewardsRepository

        ''' <summary>
        ''' The dates are sent as strings without conversion, so their format must suit the
        ''' procedure; the result is the DataSet table named by tableName, which is table0 by
        ''' default.
        ''' </summary>
        Public Shared Function qryRENVATECRewards_Report_Vouchers_ByDateCustomer(
            ByVal startDate As String,
            ByVal endDate As String,
            ByVal customerInformationID As Long,
            ByVal dataSet As DataSet,
            ByVal value5 As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' An explicit transaction wins; otherwise value5 is used only if it is an
            ' SqlTransaction. For example, a transaction object in value5 is enlisted, while a
            ' string in value5 gives TryCast Nothing, so the query runs with no transaction.
            Return DataUtility.ExecuteDataSet("qryRENVATECRewards_Report_Vouchers_ByDateCustomer", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@customerInformationID", customerInformationID)}, tableName, connection, If(transaction, TryCast(value5, SqlTransaction)))
        End Function
    End Class

End Namespace
