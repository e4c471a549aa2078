Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Inventory.Data.Core.Inventory

    ''' <summary>
    ''' Shared wrappers that each run the stored procedure of the same name through DataUtility,
    ''' passing the caller's transaction when given.
    ''' </summary>
    Public Class VendorEntityItemSubstituteRepository

        ''' <summary>
        ''' Converts the scalar result with CBool, so a numeric result is True for any non-zero
        ''' value: 3 gives True, 0 gives False.
        ''' </summary>
        Public Shared Function qryRENVATECVendorEntityItem_CheckSubstitutesExist_Scalar(
            ByVal vendorID As Long,
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECVendorEntityItem_CheckSubstitutesExist", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Returns an open IDataReader that the caller must read and dispose; the parameters are
        ''' named, so their order in the array differs from the check above without effect.
        ''' </summary>
        Public Shared Function qryRENVATECVendorEntityItemSubstitute_GetItemDetailsByVendorIDItemIDEntityID_Reader(
            ByVal itemID As Long,
            ByVal vendorID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVendorEntityItemSubstitute_GetItemDetailsByVendorIDItemIDEntityID", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
