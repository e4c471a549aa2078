Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the variance procedures. Each one forwards its timeout argument as the
    ''' last DataUtility argument, so every call can set its own timeout, with 0 passed when the
    ''' caller gives none.
    ''' </summary>
    Public Class TransactionVarianceData

        ''' <summary>
        ''' Writes POS figures into a variance record addressed by both a status ID and a detail ID.
        ''' Quantity, sales and salesUnitAmount are Doubles, so they reach the database as float
        ''' with no rounding here; for example, a quantity of 3 and a salesUnitAmount of 2.5 arrive
        ''' as 3.0 and 2.5.
        ''' </summary>
        Public Shared Function qryMMSTransactionVariance_UpdateFromPOS(
            ByVal transactionVarianceStatusID As Long,
            ByVal transactionVarianceDetailID As Long,
            ByVal quantity As Double,
            ByVal sales As Double,
            ByVal salesUnitAmount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionVariance_UpdateFromPOS", {
                New SqlParameter("@transactionVarianceStatusID", transactionVarianceStatusID),
                New SqlParameter("@transactionVarianceDetailID", transactionVarianceDetailID),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sales", sales),
                New SqlParameter("@salesUnitAmount", salesUnitAmount)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Detail existence check keyed by entity, fiscal year, start and end date, and sales item.
        ''' It returns a DataSet rather than a Boolean, so callers judge existence from the rows in
        ''' the table named by tableName.
        ''' </summary>
        Public Shared Function qryMMSTransactionVarianceDetail_CheckExists(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' fiscalYear is a String, so it goes out as nvarchar, while startDate and endDate are
            ' sent as date-time values.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionVarianceDetail_CheckExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Inserts a detail row using the detail check's key fields plus periodNo, itemClassID,
        ''' salesUnit and salesUnitAmount. The result is a DataSet, so any rows the procedure
        ''' selects are handed back to the caller under tableName.
        ''' </summary>
        Public Shared Function qryMMSTransactionVarianceDetail_Insert_POS2(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal salesItemID As Long,
            ByVal itemClassID As Long,
            ByVal salesUnit As String,
            ByVal salesUnitAmount As Double,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The parameter names and order here line up with the detail check, so a caller can
            ' pass the same entity, fiscal year, dates and salesItemID to both calls.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionVarianceDetail_Insert_POS2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@itemClassID", itemClassID),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@salesUnitAmount", salesUnitAmount)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Status existence check that differs from the detail check only in its item key: it
        ''' matches on itemClassID where the detail check matches on salesItemID.
        ''' </summary>
        Public Shared Function qryMMSTransactionVarianceStatus_CheckExists(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal itemClassID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionVarianceStatus_CheckExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@itemClassID", itemClassID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Status insert taking the status check's key plus periodNo. The detail insert also
        ''' carries itemClassID, which is the field that links a detail row's key to a status row's
        ''' key.
        ''' </summary>
        Public Shared Function qryMMSTransactionVarianceStatus_Insert_POS2(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal itemClassID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Like the other DataSet calls in this class, it forwards tableName, connection,
            ' transaction and timeout in that order.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionVarianceStatus_Insert_POS2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@itemClassID", itemClassID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
