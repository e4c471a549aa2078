Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless Shared wrappers in which each method runs the stored procedure named like the
    ''' method minus any _Reader suffix. Several methods build their parameters through
    ''' RepositoryMapper instead of listing SqlParameters themselves.
    ''' </summary>
    Public Class VendorEntityItemData

        ''' <summary>
        ''' Deletes one vendor-entity-item row by its own id, optionally inside the caller's
        ''' transaction.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_Delete(
            ByVal vendorEntityItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_Delete", {New SqlParameter("@vendorEntityItemID", vendorEntityItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up a row by five keys at once. The three ids go as BigInt and vendorItemCode as a
        ''' string parameter whose size is taken from the value. A Nothing vendorItemCode leaves
        ''' that parameter's Value as Nothing.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_GetByFulfillmentCentreSupplierLink_Reader(
            ByVal supplierId As Long,
            ByVal entityId As Long,
            ByVal centreVendorId As Long,
            ByVal itemId As Long,
            ByVal vendorItemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_GetByFulfillmentCentreSupplierLink", {
                New SqlParameter("@supplierId", supplierId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@centreVendorId", centreVendorId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@vendorItemCode", vendorItemCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorEntityItem_GetByVendorIDEntityIDVendorCode_Reader(
            ByVal vendorId As Long,
            ByVal entityId As Long,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_GetByVendorIDEntityIDVendorCode", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts a VendorEntityItem whose parameter set is produced by
        ''' RepositoryMapper.Parameters. Which columns are sent therefore depends on that mapper and
        ''' the object's properties, not on this method.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_Insert(
            ByVal vendorEntityItem As VendorEntityItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_Insert", RepositoryMapper.Parameters("vendorEntityItem", vendorEntityItem), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends a VendorItemSelector through RepositoryMapper under the name "vis" to the
        ''' item-group insert procedure.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_InsertByItemGroup(
            ByVal vis As VendorItemSelector,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_InsertByItemGroup", RepositoryMapper.Parameters("vis", vis), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same VendorItemSelector, mapped the same way, as the item-group insert. Only
        ''' the procedure that runs differs.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_InsertForEntity(
            ByVal vis As VendorItemSelector,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_InsertForEntity", RepositoryMapper.Parameters("vis", vis), Nothing, transaction)
        End Function

        ''' <summary>
        ''' Lists rows for one entity and item pair. The caller owns and disposes the returned
        ''' reader.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_ListByEntityIDItemID_Reader(
            ByVal entityId As Long,
            ByVal itemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_ListByEntityIDItemID", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemId", itemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorEntityItem_ListByVendorIDEntityIDItemID_Reader(
            ByVal vendorId As Long,
            ByVal entityId As Long,
            ByVal itemId As Long,
            ByVal includeForOrder As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_ListByVendorIDEntityIDItemID", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@includeForOrder", includeForOrder)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by vendor, item and vendor item code. There is no entity id here, so rows can
        ''' come from any entity.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_ListByVendorIDItemIDVendorCode_Reader(
            ByVal vendorId As Long,
            ByVal itemId As Long,
            ByVal vendorItemCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_ListByVendorIDItemIDVendorCode", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@vendorItemCode", vendorItemCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityTime is sent as a DateTime and userHasOverridePermission as a Bit. The permission
        ''' decision is therefore made by the caller and handed in, not looked up here.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_ListEntityItemStatus_Reader(
            ByVal vendorId As Long,
            ByVal entityId As Long,
            ByVal entityTime As Date,
            ByVal userHasOverridePermission As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_ListEntityItemStatus", {
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@entityTime", entityTime),
                New SqlParameter("@userHasOverridePermission", userHasOverridePermission)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' orderClassId travels as Int and endDate as DateTime. A Date left at its default value
        ''' lies below the SQL DateTime range and makes the command fail when it runs.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_ListForForecastedOrder_Reader(
            ByVal entityId As Long,
            ByVal vendorId As Long,
            ByVal orderClassId As Integer,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityItem_ListForForecastedOrder", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@orderClassId", orderClassId),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' In the string given to RepositoryMapper.Parameters, the comma-separated names appear in
        ''' the same order as the values that follow them, here the item and then the flag.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_Update(
            ByVal vendorEntityItem As VendorEntityItem,
            ByVal overrideLocalStatus As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_Update", RepositoryMapper.Parameters("vendorEntityItem,overrideLocalStatus", vendorEntityItem, overrideLocalStatus), Nothing, transaction)
        End Function

        ''' <summary>
        ''' vendorEntityItem.EntityIds is read before anything is sent, so a Nothing
        ''' vendorEntityItem raises NullReferenceException before the database is reached. The ids
        ''' are passed to the mapper as a value separate from the item itself.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_UpdateByVendorIDItemIDVendorCodeEntities(
            ByVal vendorEntityItem As VendorEntityItem,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_UpdateByVendorIDItemIDVendorCodeEntities", RepositoryMapper.Parameters("vendorEntityItem,entityIds", vendorEntityItem, vendorEntityItem.EntityIds), Nothing, transaction)
        End Function

        ''' <summary>
        ''' totalStandardDeviations is inferred as Float, totalOrders as Int and useZeroValues as
        ''' Bit. The Min/Max values are worked out by the procedure from these inputs, not in this
        ''' code.
        ''' </summary>
        Public Shared Function qryMMSVendorEntityItem_UpdateMinMax(
            ByVal supplyOrderId As Long,
            ByVal entityId As Long,
            ByVal vendorId As Long,
            ByVal totalOrders As Integer,
            ByVal totalStandardDeviations As Double,
            ByVal useZeroValues As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityItem_UpdateMinMax", {
                New SqlParameter("@supplyOrderId", supplyOrderId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@totalOrders", totalOrders),
                New SqlParameter("@totalStandardDeviations", totalStandardDeviations),
                New SqlParameter("@useZeroValues", useZeroValues)}, Nothing, transaction)
        End Function

    End Class

End Namespace
