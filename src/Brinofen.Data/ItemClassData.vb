Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Turns item-class arguments into SqlParameter arrays and passes each array to one DataUtility
    ''' call, together with a command name equal to the function's own name minus any trailing
    ''' _Reader or _Scalar. ExecuteDataSet is used when a DataSet comes back, ExecuteReader for an
    ''' IDataReader, ExecuteNonQuery for writes returning an Integer, and ExecuteScalar for a single
    ''' value. The module keeps no state between calls. Each function forwards an optional
    ''' SqlTransaction, so callers that want several calls in one transaction pass the same one to
    ''' each. SqlParameter infers every database type from the argument's CLR type, so changing a
    ''' parameter's declared type changes the SQL type sent.
    ''' </summary>
    Public Module ItemClassData

        ''' <summary>
        ''' Looks up a class by numeric id and class text together and loads the rows into a
        ''' DataSet, forwarding tableName, connection, transaction and timeout. A Nothing itemClass
        ''' leaves the parameter's Value as Nothing, which SqlClient treats as not supplied rather
        ''' than as SQL NULL.
        ''' </summary>
        Public Function qryMMSItemClass_FindItem(
            ByVal itemClassID As Long,
            ByVal itemClass As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemClass_FindItem", {New SqlParameter("@itemClassID", itemClassID), New SqlParameter("@itemClass", itemClass)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lookup by class text alone. The _Reader function below names the same command with the
        ''' same single parameter, so a change to that command's parameters affects both.
        ''' </summary>
        Public Function qryMMSItemClass_FindItemAny(
            ByVal itemClass As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemClass_FindItemAny", {New SqlParameter("@itemClass", itemClass)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of qryMMSItemClass_FindItemAny. It offers no table name, connection or
        ''' timeout, and the argument before the transaction is always Nothing. The IDataReader it
        ''' returns is IDisposable, so read it inside a Using block.
        ''' </summary>
        Public Function qryMMSItemClass_FindItemAny_Reader(
            ByVal itemClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_FindItemAny", {New SqlParameter("@itemClass", itemClass)}, Nothing, transaction)
        End Function

        Public Function qryMMSItemClass_GetByItemClass_Reader(
            ByVal itemClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_GetByItemClass", {New SqlParameter("@itemClass", itemClass)}, Nothing, transaction)
        End Function

        Public Function qryMMSItemClass_GetByItemClassID_Reader(
            ByVal itemClassID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_GetByItemClassID", {New SqlParameter("@itemClassID", itemClassID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a class from eight values and returns ExecuteNonQuery's Integer. itemSalesUnit,
        ''' salesUnit and inventoryUnit are adjacent Strings, and conversionRate and
        ''' inventoryUnitCost are adjacent Doubles, so a swapped positional argument compiles and
        ''' reaches the wrong parameter; name:= arguments avoid this.
        ''' </summary>
        Public Function qryMMSItemClass_Insert(
            ByVal itemClass As String,
            ByVal description As String,
            ByVal itemSalesUnit As String,
            ByVal salesUnit As String,
            ByVal inventoryUnit As String,
            ByVal conversionRate As Double,
            ByVal inventoryUnitCost As Double,
            ByVal stocktakeGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemClass_Insert", {
                New SqlParameter("@itemClass", itemClass),
                New SqlParameter("@description", description),
                New SqlParameter("@itemSalesUnit", itemSalesUnit),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@conversionRate", conversionRate),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@stocktakeGroupID", stocktakeGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists all classes. The empty SqlParameter array means the command receives no
        ''' parameters.
        ''' </summary>
        Public Function qryMMSItemClass_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemClass_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the full listing above, naming the same command.
        ''' </summary>
        Public Function qryMMSItemClass_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This and the next function take no arguments and differ only in the command they name.
        ''' </summary>
        Public Function qryMMSItemClass_ListLinkedRecipeItems_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_ListLinkedRecipeItems", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSItemClass_ListLinkedStandardItems_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSItemClass_ListLinkedStandardItems", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same values as qryMMSItemClass_Insert plus itemClassID, kPIItemClassID and
        ''' itemID. kPIItemClassID, itemID and stocktakeGroupID are three adjacent Longs, so their
        ''' positions have to match the signature exactly.
        ''' </summary>
        Public Function qryMMSItemClass_UpdateAll(
            ByVal itemClassID As Long,
            ByVal itemClass As String,
            ByVal description As String,
            ByVal itemSalesUnit As String,
            ByVal salesUnit As String,
            ByVal inventoryUnit As String,
            ByVal conversionRate As Double,
            ByVal inventoryUnitCost As Double,
            ByVal kPIItemClassID As Long,
            ByVal itemID As Long,
            ByVal stocktakeGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSItemClass_UpdateAll", {
                New SqlParameter("@itemClassID", itemClassID),
                New SqlParameter("@itemClass", itemClass),
                New SqlParameter("@description", description),
                New SqlParameter("@itemSalesUnit", itemSalesUnit),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@inventoryUnit", inventoryUnit),
                New SqlParameter("@conversionRate", conversionRate),
                New SqlParameter("@inventoryUnitCost", inventoryUnitCost),
                New SqlParameter("@kPIItemClassID", kPIItemClassID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@stocktakeGroupID", stocktakeGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteScalar's Object without conversion, unlike the CInt, CLng and CDbl scalar
        ''' helpers in ItemData, so the caller decides how to treat Nothing or DBNull.Value.
        ''' </summary>
        Public Function qryMMSEntityItemClass_UpdateCost_Scalar(
            ByVal entityId As Long,
            ByVal itemClassId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSEntityItemClass_UpdateCost", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemClassId", itemClassId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' cost is Decimal and goes out as SQL Decimal, keeping exact decimal digits, while
        ''' quantity is Double and goes out as Float. salesItemId and transactionWasteId are
        ''' Nullable(Of Long): with a value each goes out as BigInt, and without one it boxes to
        ''' Nothing and is treated as not supplied rather than as SQL NULL.
        ''' </summary>
        Public Function qryMMSTransactionItemClassAdjust_Insert(
            ByVal entityId As Long,
            ByVal itemClassId As Long,
            ByVal transactionDate As Date,
            ByVal adjustType As String,
            ByVal unit As String,
            ByVal cost As Decimal,
            ByVal quantity As Double,
            ByVal reason As String,
            ByVal salesItemId As Nullable(Of Long),
            ByVal transactionWasteId As Nullable(Of Long),
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' transactionDate and businessDay are inferred as SQL DateTime. An unset Date lies
            ' below the smallest value that type holds, so SqlClient throws SqlTypeException
            ' before anything is written.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionItemClassAdjust_Insert", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemClassId", itemClassId),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@adjustType", adjustType),
                New SqlParameter("@unit", unit),
                New SqlParameter("@cost", cost),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@reason", reason),
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@transactionWasteId", transactionWasteId),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The signature takes itemClassId before entityId, the reverse of
        ''' qryMMSTransactionItemClassAdjust_Insert. Both are Long, so arguments copied from the
        ''' other function compile with the ids swapped. transactionSalesItemId is a plain Long
        ''' here, so it cannot be left empty.
        ''' </summary>
        Public Function qryMMSTransactionItemClass_Insert(
            ByVal itemClassId As Long,
            ByVal entityId As Long,
            ByVal transactionDate As Date,
            ByVal quantity As Double,
            ByVal cost As Decimal,
            ByVal unit As String,
            ByVal transactionSalesItemId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionItemClass_Insert", {
                New SqlParameter("@itemClassId", itemClassId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@cost", cost),
                New SqlParameter("@unit", unit),
                New SqlParameter("@transactionSalesItemId", transactionSalesItemId),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function
    End Module

End Namespace
