Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Holds no state. Each Shared function packs its arguments into SqlParameters named to match
    ''' the stored procedure's parameters, then hands them to a DataUtility call along with the
    ''' procedure name. The optional SqlTransaction lets a caller run several of these calls in one
    ''' transaction, for example a header insert followed by its detail inserts, so they commit or
    ''' roll back together.
    ''' </summary>
    Public Class TransactionTransferData

        ''' <summary>
        ''' Cancel and Decline send the same three values (the transfer id, the user and
        ''' storeDateTime) and differ only in the procedure they call. The Integer result is
        ''' whatever DataUtility.ExecuteNonQuery returns, passed back unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransfer_Cancel(
            ByVal id As Long,
            ByVal user As String,
            ByVal storeDateTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransfer_Cancel", {
                New SqlParameter("@id", id),
                New SqlParameter("@user", user),
                New SqlParameter("@storeDateTime", storeDateTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The parameter set matches the cancel call exactly, so moving a caller from one action to
        ''' the other means calling the other method with the same arguments.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransfer_Decline(
            ByVal id As Long,
            ByVal user As String,
            ByVal storeDateTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransfer_Decline", {
                New SqlParameter("@id", id),
                New SqlParameter("@user", user),
                New SqlParameter("@storeDateTime", storeDateTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Receive sends thedate alongside storeDateTime, so two separate DateTime values reach the
        ''' procedure. Both are plain DateTime, so swapping them would not be caught here.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransfer_Receive(
            ByVal id As Long,
            ByVal user As String,
            ByVal thedate As DateTime,
            ByVal storeDateTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransfer_Receive", {
                New SqlParameter("@id", id),
                New SqlParameter("@user", user),
                New SqlParameter("@thedate", thedate),
                New SqlParameter("@storeDateTime", storeDateTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Transfer sends the same four values as Receive plus a comment. The comment string goes
        ''' through as given, with no trimming or length check in this method.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransfer_Transfer(
            ByVal id As Long,
            ByVal user As String,
            ByVal thedate As DateTime,
            ByVal storeDateTime As DateTime,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransfer_Transfer", {
                New SqlParameter("@id", id),
                New SqlParameter("@user", user),
                New SqlParameter("@thedate", thedate),
                New SqlParameter("@storeDateTime", storeDateTime),
                New SqlParameter("@comment", comment)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Full detail insert, where transactionTransferID names the transfer header this line
        ''' belongs to. The single transferQty and the three unit and quantity pairs are sent side
        ''' by side with no arithmetic here, so keeping transferQty consistent with transferQty1 to
        ''' transferQty3 is left to the caller.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransferDetail_Insert(
            ByVal transactionTransferID As Long,
            ByVal itemID As Long,
            ByVal transferQty As Double,
            ByVal transferCost As Decimal,
            ByVal transferUnit1 As String,
            ByVal transferUnit2 As String,
            ByVal transferUnit3 As String,
            ByVal transferQty1 As Double,
            ByVal transferQty2 As Double,
            ByVal transferQty3 As Double,
            ByVal transferUnitCost As Decimal,
            ByVal code As String,
            ByVal description As String,
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' SqlParameter infers each SQL type from the .NET value, so the Double quantities go
            ' out as float and the Decimal costs as decimal.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransferDetail_Insert", {
                New SqlParameter("@transactionTransferID", transactionTransferID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transferQty", transferQty),
                New SqlParameter("@transferCost", transferCost),
                New SqlParameter("@transferUnit1", transferUnit1),
                New SqlParameter("@transferUnit2", transferUnit2),
                New SqlParameter("@transferUnit3", transferUnit3),
                New SqlParameter("@transferQty1", transferQty1),
                New SqlParameter("@transferQty2", transferQty2),
                New SqlParameter("@transferQty3", transferQty3),
                New SqlParameter("@transferUnitCost", transferUnitCost),
                New SqlParameter("@code", code),
                New SqlParameter("@description", description),
                New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Shorter overload for callers that have no code, description or vendor values to send.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransferDetail_Insert(
            ByVal transactionTransferID As Long,
            ByVal itemID As Long,
            ByVal transferQty As Double,
            ByVal transferCost As Decimal,
            ByVal transferUnit1 As String,
            ByVal transferUnit2 As String,
            ByVal transferUnit3 As String,
            ByVal transferQty1 As Double,
            ByVal transferQty2 As Double,
            ByVal transferQty3 As Double,
            ByVal transferUnitCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Forwards to the full overload with Nothing for code and description and
            ' Long.MinValue for vendorID. Every line inserted through this overload therefore
            ' carries Long.MinValue as its vendorID argument, and any change to the full overload
            ' also changes this path.
            Return qryMMSTransactionTransferDetail_Insert(transactionTransferID, itemID, transferQty, transferCost, transferUnit1, transferUnit2, transferUnit3, transferQty1, transferQty2, transferQty3, transferUnitCost, Nothing, Nothing, Long.MinValue, transaction)
        End Function

        ''' <summary>
        ''' Returns the detail lines of transfer id as a DataSet. Callers read them from the table
        ''' named by tableName, which is "table0" unless they pass their own name; the connection
        ''' and transaction are forwarded to ExecuteDataSet unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransferDetail_ListByTransactionTransferID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionTransferDetail_ListByTransactionTransferID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Changes only the unit cost and the four quantity values of one detail row, addressed by
        ''' its own detail ID rather than by transfer. Item, units, code, description and vendor are
        ''' not sent by this call.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransferDetail_Update(
            ByVal transactionTransferDetailID As Long,
            ByVal transferUnitCost As Decimal,
            ByVal transferQty As Double,
            ByVal transferQty1 As Double,
            ByVal transferQty2 As Double,
            ByVal transferQty3 As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTransferDetail_Update", {
                New SqlParameter("@transactionTransferDetailID", transactionTransferDetailID),
                New SqlParameter("@transferUnitCost", transferUnitCost),
                New SqlParameter("@transferQty", transferQty),
                New SqlParameter("@transferQty1", transferQty1),
                New SqlParameter("@transferQty2", transferQty2),
                New SqlParameter("@transferQty3", transferQty3)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a transfer header. The transfer-side and receive-side dates, users and store
        ''' times are all required arguments, because none of them is declared Optional.
        ''' </summary>
        Public Shared Function qryMMSTransactionTransfer_Insert_Scalar(
            ByVal fromEntityId As Long,
            ByVal toEntityId As Long,
            ByVal status As Integer,
            ByVal transferDate As Date,
            ByVal receiveDate As Date,
            ByVal transferedBy As String,
            ByVal receivedBy As String,
            ByVal transferStoreDateTime As Date,
            ByVal receiveStoreDateTime As Date,
            ByVal requestedBy As String,
            ByVal comment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Uses ExecuteScalar, so the procedure's single returned value comes back as an
            ' untyped Object that callers must convert before use.
            Return DataUtility.ExecuteScalar("qryMMSTransactionTransfer_Insert", {
                New SqlParameter("@fromEntityId", fromEntityId),
                New SqlParameter("@toEntityId", toEntityId),
                New SqlParameter("@status", status),
                New SqlParameter("@transferDate", transferDate),
                New SqlParameter("@receiveDate", receiveDate),
                New SqlParameter("@transferedBy", transferedBy),
                New SqlParameter("@receivedBy", receivedBy),
                New SqlParameter("@transferStoreDateTime", transferStoreDateTime),
                New SqlParameter("@receiveStoreDateTime", receiveStoreDateTime),
                New SqlParameter("@requestedBy", requestedBy),
                New SqlParameter("@comment", comment)}, Nothing, transaction)
        End Function
    End Class

End Namespace
