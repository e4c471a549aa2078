Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Records balance movements for an entity through two named commands, both run by
    ''' DataUtility.ExecuteDataSet. One sends an invoice amount and the other a payment amount, each
    ''' with the current balance and a note. Neither method reads the balance first, so the caller
    ''' must pass a currentbalance it has already worked out.
    ''' </summary>
    Public Class TrackingBalanceData

        Public Shared Function qryMMSTrackingBalance_InsertInvoice(
            ByVal entityID As Long,
            ByVal invoicebalance As Double,
            ByVal currentbalance As Double,
            ByVal note As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Double values go as SQL float parameters, so an amount such as 0.1 is carried as a
            ' binary approximation rather than an exact decimal.
            Return DataUtility.ExecuteDataSet("qryMMSTrackingBalance_InsertInvoice", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@invoicebalance", invoicebalance),
                New SqlParameter("@currentbalance", currentbalance),
                New SqlParameter("@note", note)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSTrackingBalance_InsertPayment(
            ByVal entityID As Long,
            ByVal paymentbalance As Double,
            ByVal currentbalance As Double,
            ByVal note As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' This has the same shape as the invoice call; only the second parameter is named
            ' @paymentbalance instead of @invoicebalance, and that name is sent verbatim and must
            ' match the command's declared parameter.
            Return DataUtility.ExecuteDataSet("qryMMSTrackingBalance_InsertPayment", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@paymentbalance", paymentbalance),
                New SqlParameter("@currentbalance", currentbalance),
                New SqlParameter("@note", note)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
