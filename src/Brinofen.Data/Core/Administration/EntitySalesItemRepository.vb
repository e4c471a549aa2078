Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class EntitySalesItemRepository

        Public Shared Function ListByEntityIDBySearchFetchTop_Reader(
            ByVal entityID As Long,
            ByVal inUseOnly As Integer,
            ByVal brandId As Integer,
            ByVal searchStr As String,
            ByVal topNumberOfRecords As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' inUseOnly, brandId and topNumberOfRecords are Integers sent as Int, so inUseOnly
            ' reaches the procedure as a number such as 1 or 0, not as a bit. A Nothing searchStr
            ' leaves the value null, which SqlClient treats as not supplied. The reader is
            ' returned open for the caller to dispose.
            Return DataUtility.ExecuteReader("ListByEntityIDBySearchFetchTop", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@inUseOnly", inUseOnly),
                New SqlParameter("@brandId", brandId),
                New SqlParameter("@searchStr", searchStr),
                New SqlParameter("@topNumberOfRecords", topNumberOfRecords)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' setupIDs travels as a single String parameter rather than as a list or table, so several
        ''' IDs must be packed into that one value in whatever form the procedure reads.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_SetDefault(
            ByVal defaultID As Long,
            ByVal setupIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_SetDefault", {New SqlParameter("@defaultID", defaultID), New SqlParameter("@setupIDs", setupIDs)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as qryRENVATECEntitySalesItem_SetDefault: defaultID is sent as BigInt and
        ''' setupIDs as one NVarChar value, and only the procedure name differs.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_SetDefault(
            ByVal defaultID As Long,
            ByVal setupIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItemTaxCode_SetDefault", {New SqlParameter("@defaultID", defaultID), New SqlParameter("@setupIDs", setupIDs)}, Nothing, transaction)
        End Function
    End Class

End Namespace
