Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class VendorEntityRepository

        ''' <summary>
        ''' The entity IDs arrive as one string and are sent unparsed. The scalar result comes back
        ''' as a raw Object, so the caller must convert it and deal with Nothing or DBNull itself.
        ''' </summary>
        Public Shared Function InsertVendorEntityStandardOrderDetail(
            ByVal strEntityIDs As String,
            ByVal vendorId As Long,
            ByVal itemId As Long,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("InsertVendorEntityStandardOrderDetail", {
                New SqlParameter("@strEntityIDs", strEntityIDs),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@itemId", itemId),
                New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the reader open rather than inside a Using block, so the caller owns it and must
        ''' dispose it after reading.
        ''' </summary>
        Public Shared Function ListVendorsByEntityId_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListVendorsByEntityId", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
