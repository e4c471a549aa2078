Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' These wrappers run the sales item group procedures, either returning a DataSet or an open
    ''' reader, or reporting a row count.
    ''' </summary>
    Public Class SalesItemGroupData

        ''' <summary>
        ''' This looks a group up by its text name rather than its ID. The caller must dispose the
        ''' reader.
        ''' </summary>
        Public Shared Function qryMMSSalesItemGroup_GetBySalesItemGroup_Reader(
            ByVal salesItemGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemGroup_GetBySalesItemGroup", {New SqlParameter("@salesItemGroup", salesItemGroup)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemGroup_InsertAndGetID(
            ByVal salesItemGroup As String,
            ByVal description As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The name and description go in, and the result comes back as a DataSet in the table
            ' named by tableName, with the timeout forwarded.
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemGroup_InsertAndGetID", {New SqlParameter("@salesItemGroup", salesItemGroup), New SqlParameter("@description", description)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSalesItemGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' This runs the same procedure as qryMMSSalesItemGroup_ListAll_Reader below, but fills
            ' a DataSet instead of returning an open reader.
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSSalesItemGroup_ListAll_Exclude(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' No parameter says what to exclude, so the filtering is decided entirely inside that
            ' procedure.
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemGroup_ListAll_Exclude", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The caller owns the returned reader and must dispose it to release its connection.
        ''' </summary>
        Public Shared Function qryMMSSalesItemGroup_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemGroup_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The ID picks the row, and both the name and the description are always sent. A caller
        ''' changing only one of them must still pass the current value of the other.
        ''' </summary>
        Public Shared Function qryMMSSalesItemGroup_Update(
            ByVal salesItemGroupID As Long,
            ByVal salesItemGroup As String,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemGroup_Update", {
                New SqlParameter("@salesItemGroupID", salesItemGroupID),
                New SqlParameter("@salesItemGroup", salesItemGroup),
                New SqlParameter("@description", description)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
