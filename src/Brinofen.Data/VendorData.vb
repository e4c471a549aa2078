Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module VendorData

        Public Function qryMMSVendor_GetSplits_Reader(ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_GetSplits", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_Insert_Scalar(ByVal entityID As Object, ByVal vendorID As Object, ByVal standardOrder As Object, ByVal orderClassID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Decimal
            Return CDec(DataUtility.ExecuteScalar("qryMMSVendorEntityStandardOrder_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@vendorID", vendorID), New SqlParameter("@standardOrder", standardOrder), New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction))
        End Function

        Public Function qryMMSVendorEntityStandardOrder_ListByID_Reader(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrder_ListByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_Update(ByVal vendorEntityStandardOrderID As Object, ByVal standardOrder As Object, ByVal orderClassID As Object, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrder_Update", {New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID), New SqlParameter("@standardOrder", standardOrder), New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
