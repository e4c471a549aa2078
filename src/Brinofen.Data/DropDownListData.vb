Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Looks up, adds and lists entries of a numbered drop-down list through named queries, each
    ''' sent to DataUtility as a SqlParameter array. The find query can be consumed either as a
    ''' DataSet or as a single Long.
    ''' </summary>
    Public Class DropDownListData

        Public Shared Function qryMMSDropDownList_FindItemAny(
            ByVal listID As Long,
            ByVal listItem As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSDropDownList_FindItemAny", {New SqlParameter("@listID", listID), New SqlParameter("@listItem", listItem)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Runs the same query as qryMMSDropDownList_FindItemAny, but through ExecuteScalar. CLng
        ''' turns a Nothing result into 0, while a DBNull.Value result would make CLng throw
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSDropDownList_FindItemAny_Scalar(
            ByVal listID As Long,
            ByVal listItem As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSDropDownList_FindItemAny", {New SqlParameter("@listID", listID), New SqlParameter("@listItem", listItem)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSDropDownList_Insert(
            ByVal listID As Long,
            ByVal listItem As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSDropDownList_Insert", {New SqlParameter("@listID", listID), New SqlParameter("@listItem", listItem)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' listID is Object here, unlike the Long used elsewhere in this class, so a caller may
        ''' pass DBNull.Value to send SQL NULL.
        ''' </summary>
        Public Shared Function qryMMSDropDownList_ListByListID(
            ByVal listID As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSDropDownList_ListByListID", {New SqlParameter("@listID", listID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
