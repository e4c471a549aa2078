Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for links between a vendor item and a generic vendor item. Each method runs
    ''' the procedure of the same name without the _Reader suffix.
    ''' </summary>
    Public Class VendorGenericItemData

        ''' <summary>
        ''' Both ids are sent, so the delete is aimed at one vendorItemId and genericVendorItemId
        ''' pair. The timeout is forwarded as given, 0 included.
        ''' </summary>
        Public Shared Function qryRENVATECVendorGenericItem_Delete(
            ByVal vendorItemId As Long,
            ByVal genericVendorItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECVendorGenericItem_Delete", {
                New SqlParameter("@vendorItemId", vendorItemId),
                New SqlParameter("@genericVendorItemId", genericVendorItemId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same two ids in the same order as the delete, so an insert and a delete can be
        ''' paired inside one caller transaction.
        ''' </summary>
        Public Shared Function qryRENVATECVendorGenericItem_Insert(
            ByVal vendorItemId As Long,
            ByVal genericVendorItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECVendorGenericItem_Insert", {
                New SqlParameter("@vendorItemId", vendorItemId),
                New SqlParameter("@genericVendorItemId", genericVendorItemId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists links starting from the vendor item side. The caller owns and disposes the reader.
        ''' </summary>
        Public Shared Function qryRENVATECVendorGenericItem_List_Reader(
            ByVal vendorItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVendorGenericItem_List", {New SqlParameter("@vendorItemId", vendorItemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECVendorGenericItem_ListByGeneric_Reader(
            ByVal vendorGenericItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVendorGenericItem_ListByGeneric", {New SqlParameter("@vendorGenericItemId", vendorGenericItemId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
