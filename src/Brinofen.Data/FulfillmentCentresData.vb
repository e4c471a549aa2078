Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module FulfillmentCentresData

        Public Function qryRENVATECFulfillmentCentres_ListByUserID_Reader(ByVal userID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentres_ListByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFulfillmentCentres_ListByVendorID_Reader(ByVal vendorID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFulfillmentCentres_ListByVendorID", {New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
