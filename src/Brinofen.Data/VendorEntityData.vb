Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless set of Shared wrappers in which each method runs the stored procedure whose name
    ''' matches the method's name without any _Reader suffix. A renamed procedure or procedure
    ''' parameter must therefore be changed here as well. No fields are kept, so calls can be made
    ''' in any order.
    ''' </summary>
    Public Class VendorEntityData

        ''' <summary>
        ''' Copies the standard order identified by vendorEntityStandardOrderId onto toEntityId
        ''' through the clone procedure and reports the new order's id through the ByRef
        ''' newStandardOrderId. The Integer returned is whatever DataUtility.ExecuteNonQuery gives
        ''' back, passed on unchanged. The optional transaction lets the clone join a caller's
        ''' larger unit of work.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrder_Clone(
            ByVal vendorEntityStandardOrderId As Long,
            ByVal toEntityId As Long,
            ByRef newStandardOrderId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is kept in a local rather than built inside the array because
            ' its Value has to be read back after the procedure has run. BigInt matches the Long
            ' that CLng produces from it.
            Dim newStandardOrderIdParameter As New SqlParameter("@newStandardOrderId", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrder_Clone", {
                New SqlParameter("@vendorEntityStandardOrderId", vendorEntityStandardOrderId),
                New SqlParameter("@toEntityId", toEntityId),
                newStandardOrderIdParameter}, Nothing, transaction)
            ' An output parameter that the procedure leaves unset comes back as DBNull.Value, and
            ' then newStandardOrderId keeps the value the caller passed in. For example, a caller
            ' that starts with 0 still holds 0 afterwards, while a returned 42 becomes 42.
            If Not IsDBNull(newStandardOrderIdParameter.Value) Then newStandardOrderId = CLng(newStandardOrderIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Deletes one standard order header by its id. The timeout is handed to DataUtility
        ''' exactly as given, 0 included, together with the optional transaction.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrder_Delete(
            ByVal vendorEntityStandardOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrder_Delete", {New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes a single detail line by the detail's own id. The list methods below take the
        ''' header id instead, so the two kinds of id must not be mixed up.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetail_Delete(
            ByVal vendorEntityStandardOrderDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrderDetail_Delete", {New SqlParameter("@vendorEntityStandardOrderDetailID", vendorEntityStandardOrderDetailID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds one detail line to the standard order whose id is vendorEntityStandarOrderID.
        ''' SqlParameter infers the types from the values: the Longs become BigInt, the Double
        ''' quantity becomes Float and the Integer sortOrder becomes Int. The Integer binds to the
        ''' (String, Object) constructor because converting it to SqlDbType would be a narrowing
        ''' conversion.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetail_Insert(
            ByVal vendorEntityStandarOrderID As Long,
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal standarOrderQty As Double,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrderDetail_Insert", {
                New SqlParameter("@vendorEntityStandarOrderID", vendorEntityStandarOrderID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@standarOrderQty", standarOrderQty),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns a reader over the detail lines of one standard order. The IDataReader is
        ''' IDisposable and passes to the caller, who must dispose it once the rows have been read.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetail_ListByVendorEntityStandardOrderID_Reader(
            ByVal vendorEntityStandardOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrderDetail_ListByVendorEntityStandardOrderID", {New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Changes the quantity and sort order of one existing detail line. Both values are sent on
        ''' every call, so this method offers no way to change only one of them.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetail_Update(
            ByVal vendorEntityStandardOrderDetailID As Long,
            ByVal newQuantity As Double,
            ByVal newSortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrderDetail_Update", {
                New SqlParameter("@vendorEntityStandardOrderDetailID", vendorEntityStandardOrderDetailID),
                New SqlParameter("@newQuantity", newQuantity),
                New SqlParameter("@newSortOrder", newSortOrder)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same six values under the same parameter names as
        ''' qryMMSVendorEntityStandardOrderDetail_Insert, so switching a caller between the two
        ''' changes only which procedure runs.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetail_VendorEntityItemInsert(
            ByVal vendorEntityStandarOrderID As Long,
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal standarOrderQty As Double,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrderDetail_VendorEntityItemInsert", {
                New SqlParameter("@vendorEntityStandarOrderID", vendorEntityStandarOrderID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@standarOrderQty", standarOrderQty),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader over the same header id as the plain detail list, but it runs the
        ''' VendorEntityItem variant of the list procedure. The caller owns and disposes the
        ''' returned reader.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityStandardOrderDetailVendorEntityItem_ListByVendorEntityStandardOrderID_Reader(
            ByVal vendorEntityStandardOrderID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrderDetailVendorEntityItem_ListByVendorEntityStandardOrderID", {New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up the vendor-entity row for one vendorId and entityId pair. Both ids are sent as
        ''' BigInt, and the returned reader belongs to the caller.
        ''' </summary>
        Public Shared Function qryMMSVendorEntity_GetByVendorIDEntityID_Reader(
            ByVal vendorId As Long,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntity_GetByVendorIDEntityID", {New SqlParameter("@vendorId", vendorId), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts a vendor-entity link, with status sent as Int. No output parameter identifies
        ''' the new row, so a caller that needs it reads it back afterwards, for example with
        ''' qryMMSVendorEntity_GetByVendorIDEntityID_Reader.
        ''' </summary>
        Public Shared Function qryMMSVendorEntity_Insert(
            ByVal vendorId As Long,
            ByVal entityId As Long,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntity_Insert", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists the vendor links of one entity as a DataSet whose result table is named by
        ''' tableName, which is "table0" unless given. Unlike the reader methods, this one also
        ''' forwards an optional connection next to the transaction.
        ''' </summary>
        Public Shared Function qryMMSVendorEntity_ListByEntityID(
            ByVal entityId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendorEntity_ListByEntityID", {New SqlParameter("@entityId", entityId)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
