Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes enterprise orders and their detail lines through named queries. Orders are
    ''' created or changed by one insert-or-update query whose scalar result is returned untyped.
    ''' They can also be listed by reference and vendor, and updated with submission, delivery and
    ''' cutoff values. Detail lines are read by order id and updated from an object that is mapped
    ''' to parameters.
    ''' </summary>
    Public Class EnterpriseOrderData

        ''' <summary>
        ''' orderId is Integer throughout this class, while vendorId is Long.
        ''' </summary>
        Public Shared Function qryMMSEnterpriseOrderDetail_ListByOrderID_Reader(
            ByVal orderId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEnterpriseOrderDetail_ListByOrderID", {New SqlParameter("@orderId", orderId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEnterpriseOrderDetail_Update(
            ByVal detail As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameters are built from detail by RepositoryMapper.Parameters rather than
            ' listed here, so the set that gets sent follows that mapper.
            Return DataUtility.ExecuteNonQuery("qryMMSEnterpriseOrderDetail_Update", RepositoryMapper.Parameters("detail", detail), Nothing, transaction)
        End Function

        Public Shared Function qryMMSEnterpriseOrder_InsertOrUpdate_Scalar(
            ByVal orderId As Integer,
            ByVal vendorId As Long,
            ByVal itemIds As String,
            ByVal entityIds As String,
            ByVal orderReference As String,
            ByVal isSubmitted As Boolean,
            ByVal isCancelled As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Returns the Object from ExecuteScalar unconverted, so the caller must handle Nothing
            ' or DBNull.Value before casting. itemIds and entityIds each go as a single string
            ' whose format is interpreted by the query.
            Return DataUtility.ExecuteScalar("qryMMSEnterpriseOrder_InsertOrUpdate", {
                New SqlParameter("@orderId", orderId),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@itemIds", itemIds),
                New SqlParameter("@entityIds", entityIds),
                New SqlParameter("@orderReference", orderReference),
                New SqlParameter("@isSubmitted", isSubmitted),
                New SqlParameter("@isCancelled", isCancelled)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEnterpriseOrder_ListByReference(
            ByVal orderReference As String,
            ByVal vendorId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEnterpriseOrder_ListByReference", {New SqlParameter("@orderReference", orderReference), New SqlParameter("@vendorId", vendorId)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEnterpriseOrder_Update(
            ByVal orderId As Integer,
            ByVal isSubmitted As Boolean,
            ByVal isCancelled As Boolean,
            ByVal deliveryDate As Nullable(Of Date),
            ByVal cutoffTime As Nullable(Of Date),
            ByVal submittedBy As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' An empty Nullable(Of Date) boxes to Nothing, not DBNull.Value. So @deliveryDate or
            ' @cutoffTime goes with a null Value, which SqlClient treats as unsupplied rather than
            ' as SQL NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSEnterpriseOrder_Update", {
                New SqlParameter("@orderId", orderId),
                New SqlParameter("@isSubmitted", isSubmitted),
                New SqlParameter("@isCancelled", isCancelled),
                New SqlParameter("@deliveryDate", deliveryDate),
                New SqlParameter("@cutoffTime", cutoffTime),
                New SqlParameter("@submittedBy", submittedBy)}, Nothing, transaction)
        End Function

    End Class

End Namespace
