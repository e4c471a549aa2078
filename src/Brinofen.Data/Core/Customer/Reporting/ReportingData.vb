Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Customer.Reporting

    Public Class ReportingData

        ''' <summary>
        ''' Returns an open reader over the customer listing for one entity and customer status;
        ''' nothing here closes it, so the caller must dispose it once it has been read.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_GetCustomerListing_Reader(
            ByVal entityID As Long,
            ByVal customerStatus As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_GetCustomerListing", {New SqlParameter("@entityID", entityID), New SqlParameter("@customerStatus", customerStatus)}, Nothing, transaction)
        End Function
    End Class

End Namespace
