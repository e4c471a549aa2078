Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Queries POS poll records by entity, by id, by register type or in full, and adds mappings
    ''' from a poll code to a sales item. Most lookups come in pairs that run the same query. The
    ''' DataSet form also takes a table name, connection and timeout for DataUtility.ExecuteDataSet.
    ''' The _Reader form takes only a transaction and returns an open reader that the caller must
    ''' close. Every call builds new SqlParameters and delegates execution to DataUtility.
    ''' </summary>
    Public Class PollPOSData

        Public Shared Function qryRENVATECPollPOS_GetByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' entityID goes as bigint, and tableName (default "table0"), connection, transaction
            ' and timeout are forwarded unchanged.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOS_GetByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOS_GetByPollPOSID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The id is bound to the parameter named @id, not @pollPOSID, and is sent as bigint.
            Return DataUtility.ExecuteReader("qryRENVATECPollPOS_GetByPollPOSID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPollPOS_GetByRegisterType(
            ByVal registerType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' registerType is sent as nvarchar, and a Nothing value leaves @registerType
            ' unsupplied rather than NULL.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOS_GetByRegisterType", {New SqlParameter("@registerType", registerType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOS_GetByRegisterType_Reader(
            ByVal registerType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the same query with the same @registerType as the DataSet overload above, but
            ' streams the rows to the caller through an open reader.
            Return DataUtility.ExecuteReader("qryRENVATECPollPOS_GetByRegisterType", {New SqlParameter("@registerType", registerType)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPollPOS_GetByTitle_Reader(
            ByVal registerType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPollPOS_GetByTitle", {New SqlParameter("@registerType", registerType)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPollPOS_GetEntityByPollPOSID_Reader(
            ByVal pollPOSID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' pollPOSID and entityID are sent together, each as bigint, so the lookup is keyed on
            ' the pair rather than on either id alone.
            Return DataUtility.ExecuteReader("qryRENVATECPollPOS_GetEntityByPollPOSID", {New SqlParameter("@pollPOSID", pollPOSID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPollPOS_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' An empty SqlParameter array is passed, so the query receives no filter parameters at
            ' all.
            Return DataUtility.ExecuteDataSet("qryRENVATECPollPOS_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECPollPOS_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This is the reader form of ListAll and sends the same empty parameter array. Every
            ' row is streamed, so the caller must read through the reader or close it early.
            Return DataUtility.ExecuteReader("qryRENVATECPollPOS_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECPollPOSItemMapping_Insert(
            ByVal pollPOSID As Long,
            ByVal pollCode As String,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Adds one mapping from a poll code to a sales item id under a poll record and returns
            ' the ExecuteNonQuery Integer unchanged. This method does no duplicate check of its
            ' own before sending.
            Return DataUtility.ExecuteNonQuery("qryRENVATECPollPOSItemMapping_Insert", {
                New SqlParameter("@pollPOSID", pollPOSID),
                New SqlParameter("@pollCode", pollCode),
                New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
