Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that write transaction item rows and bill-of-materials rows through
    ''' DataUtility. Each accepts an optional transaction, so several writes can be committed or
    ''' rolled back together.
    ''' </summary>
    Public Class TransactionItemData

        ''' <summary>
        ''' Quantity and cost are Double, so they go as Float rather than Decimal. transactionTime
        ''' and businessDay are separate DateTime values, and neither is derived from the other
        ''' here. revenueCentreID is a Nullable Byte, sent as TinyInt when it holds a value, which
        ''' limits it to 0 through 255.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionItem_InsertWithValues(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal inventoryQty As Double,
            ByVal transactionTime As DateTime,
            ByVal inventoryCost As Double,
            ByVal id As Long,
            ByVal inventoryUnit As String,
            ByVal businessDay As DateTime,
            ByVal revenueCentreID As Nullable(Of Byte),
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionItem_InsertWithValues", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryQty", inventoryQty),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@inventoryCost", inventoryCost),
                New SqlParameter("@id", id),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@revenueCentreID", revenueCentreID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Inserts one component row under the make identified by transactionItemBOMMakeID. That id
        ''' is an Integer here, so a make key held as Long must fit in Int32 before it is passed.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionItemBOM_Insert(
            ByVal itemID As Long,
            ByVal inventoryUnit As String,
            ByVal inventoryUnitAmount As Double,
            ByVal inventoryCost As Double,
            ByVal transactionItemBOMMakeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionItemBOM_Insert", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitAmount", inventoryUnitAmount),
                New SqlParameter("@inventoryCost", inventoryCost),
                New SqlParameter("@transactionItemBOMMakeID", transactionItemBOMMakeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the other two inserts, this one runs through ExecuteDataSet and returns a
        ''' DataSet. Any rows the procedure selects reach the caller in the table named by
        ''' tableName. batchNo goes as Int, and batchDate is a DateTime kept apart from
        ''' transactionTime.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionItemBOMMake_Insert(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal transactionTime As DateTime,
            ByVal inventoryUnit As String,
            ByVal inventoryUnitAmount As Double,
            ByVal inventoryCost As Double,
            ByVal batchNo As Integer,
            ByVal batchDate As DateTime,
            ByVal clerkIDName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionItemBOMMake_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@transactionTime", transactionTime),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@inventoryUnitAmount", inventoryUnitAmount),
                New SqlParameter("@inventoryCost", inventoryCost),
                New SqlParameter("@batchNo", batchNo),
                New SqlParameter("@batchDate", batchDate),
                New SqlParameter("@clerkIDName", clerkIDName)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
