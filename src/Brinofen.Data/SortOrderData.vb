Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SortOrderData

        ''' <summary>
        ''' Reader keyed by both vendor and entity ID, each a Long sent as bigint. The caller owns
        ''' the returned reader and must close it.
        ''' </summary>
        Public Shared Function qryMMSSortOrder_GetByVendorEntity_Reader(
            ByVal vendorID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSortOrder_GetByVendorEntity", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

    End Class

End Namespace
