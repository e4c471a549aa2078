Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.CashManagement

    ''' <summary>
    ''' Shared wrappers for the qryMMSTransactionCashDepositFinancial procedures. Unlike the other
    ''' data classes, these take no timeout, so every call uses whatever DataUtility does without
    ''' one. Each returns the Integer from DataUtility.ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionCashDepositFinancialData

        ''' <summary>
        ''' The Breeze, NAXML and Radiant methods take identical arguments and differ only in the
        ''' procedure they run; the caller picks one of the three by calling the matching method.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashDepositFinancial_BreezeCalculateVarianceAndAuthorise(
            ByVal transactionCashDepositID As Long,
            ByVal transactionCashCountID As Long,
            ByVal financialType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDepositFinancial_BreezeCalculateVarianceAndAuthorise", {
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@transactionCashCountID", transactionCashCountID),
                New SqlParameter("@financialType", financialType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDepositFinancial_InsertForCashier(
            ByVal transactionCashDepositId As Long,
            ByVal financialTypeEnum As Short,
            ByVal entityId As Long,
            ByVal openDate As Date,
            ByVal closeDate As Date,
            ByVal clerkName As String,
            ByVal clerkId As Integer,
            ByVal businessDay As Date,
            ByVal shiftNumber As Long,
            ByVal byShift As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Following SqlParameter's inference from each value's type, the Short
            ' financialTypeEnum goes as smallint, the Long shiftNumber as bigint, the Integer
            ' clerkId as int and the Boolean byShift as bit.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDepositFinancial_InsertForCashier", {
                New SqlParameter("@transactionCashDepositId", transactionCashDepositId),
                New SqlParameter("@financialTypeEnum", financialTypeEnum),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@byShift", byShift)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three arguments as the Breeze variant: the two Long IDs are sent as
        ''' bigint and the Integer financialType as int.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashDepositFinancial_NAXMLCalculateVarianceAndAuthorise(
            ByVal transactionCashDepositID As Long,
            ByVal transactionCashCountID As Long,
            ByVal financialType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDepositFinancial_NAXMLCalculateVarianceAndAuthorise", {
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@transactionCashCountID", transactionCashCountID),
                New SqlParameter("@financialType", financialType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The third variance-and-authorise wrapper; its arguments and forwarding match the Breeze
        ''' and NAXML ones.
        ''' </summary>
        Public Shared Function qryMMSTransactionCashDepositFinancial_RadiantCalculateVarianceAndAuthorise(
            ByVal transactionCashDepositID As Long,
            ByVal transactionCashCountID As Long,
            ByVal financialType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDepositFinancial_RadiantCalculateVarianceAndAuthorise", {
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@transactionCashCountID", transactionCashCountID),
                New SqlParameter("@financialType", financialType)}, Nothing, transaction)
        End Function
    End Class

End Namespace
