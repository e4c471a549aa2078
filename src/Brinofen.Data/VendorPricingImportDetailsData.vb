Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class VendorPricingImportDetailsData

        ''' <summary>
        ''' Returns the reader still open: unlike the repository methods it is not wrapped in Using,
        ''' so the caller owns it and must dispose it once the rows are read.
        ''' </summary>
        Public Shared Function qryRENVATECVendorPricingImport_GetVendorPriceImportDetails_Reader(
            ByVal auditID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECVendorPricingImport_GetVendorPriceImportDetails", {New SqlParameter("@auditID", auditID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
