Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Customer.Reporting

    Public Class ReportingData

        Public Shared Function qryRENVATECCashierSettlementAudit_Report_Reader(ByVal start As Object, ByVal endValue As Object, ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECCashierSettlementAudit_Report", {New SqlParameter("@start", start), New SqlParameter("@endValue", endValue), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECReportData_GetCustomerListing_Reader(ByVal entityID As Long, ByVal customerStatus As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_GetCustomerListing", {New SqlParameter("@entityID", entityID), New SqlParameter("@customerStatus", customerStatus)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECReportData_TransactionTransferByID_Reader(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_TransactionTransferByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function
    End Class

End Namespace
