Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each method runs the stored procedure of the same name through DataUtility and passes no
    ''' connection, so a call without a transaction opens and disposes a connection of its own, and
    ''' a call with one runs on that transaction's connection.
    ''' </summary>
    Public Class CurrencyData

        Public Shared Function qryMMSCurrency_ByEntity_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader keeps its connection open until it is closed. Without a transaction,
            ' closing the reader also closes the connection opened for it, so the caller must
            ' close or dispose it. An entityId of Long.MinValue is sent as NULL.
            Return DataUtility.ExecuteReader("qryMMSCurrency_ByEntity", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCurrency_FindItemAny_Scalar(
            ByVal currencyCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' ExecuteScalar returns Nothing both when no row comes back and when the value is
            ' NULL, and CLng(Nothing) is 0. A currency code that matches nothing therefore comes
            ' back as 0 rather than raising an error.
            Return CLng(DataUtility.ExecuteScalar("qryMMSCurrency_FindItemAny", {New SqlParameter("@currencyCode", currencyCode)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSCurrency_GetByCurrencyCode_Reader(
            ByVal currencyCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSCurrency_GetByCurrencyCode", {New SqlParameter("@currencyCode", currencyCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCurrency_GetByID_Reader(
            ByVal currencyID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A currencyID of Long.MinValue is sent as NULL, the same as an unset number.
            Return DataUtility.ExecuteReader("qryMMSCurrency_GetByID", {New SqlParameter("@currencyID", currencyID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSCurrency_Insert(
            ByVal currency As String,
            ByVal title As String,
            ByVal conversionRate As Double,
            ByVal reportingRate As Double,
            ByVal symbol As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The result is the row count that ExecuteNonQuery reports. A timeout of 0 or less
            ' keeps the command's default timeout. A rate of Double.MinValue is stored as NULL,
            ' and so is a title or symbol of Nothing.
            Return DataUtility.ExecuteNonQuery("qryMMSCurrency_Insert", {
                New SqlParameter("@currency", currency),
                New SqlParameter("@title", title),
                New SqlParameter("@conversionRate", conversionRate),
                New SqlParameter("@reportingRate", reportingRate),
                New SqlParameter("@symbol", symbol)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSCurrency_SelectAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The procedure takes no parameters, so an empty array is passed. A Nothing or empty
            ' tableName becomes "table0". Further result sets get the adapter's numbered names,
            ' for example "table0" then "table01". A connection passed without a transaction is
            ' opened if it is closed and is left open afterwards. A transaction takes precedence
            ' over the connection.
            Return DataUtility.ExecuteDataSet("qryMMSCurrency_SelectAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSCurrency_UpdateAll(
            ByVal currencyID As Long,
            ByVal currency As String,
            ByVal title As String,
            ByVal conversionRate As Double,
            ByVal reportingRate As Double,
            ByVal symbol As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' currencyID selects the row to overwrite. Every other field is sent as given, with
            ' Long.MinValue, Double.MinValue and Nothing going as NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSCurrency_UpdateAll", {
                New SqlParameter("@currencyID", currencyID),
                New SqlParameter("@currency", currency),
                New SqlParameter("@title", title),
                New SqlParameter("@conversionRate", conversionRate),
                New SqlParameter("@reportingRate", reportingRate),
                New SqlParameter("@symbol", symbol)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
