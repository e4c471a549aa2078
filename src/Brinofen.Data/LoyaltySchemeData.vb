Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class LoyaltySchemeData

        Public Shared Function qryRENVATECReportData_LoyaltyVisitsYetToEarnCoupons_Reader(
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal ownershipList As String,
            ByVal value4 As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader comes back unclosed for the caller to dispose. ownershipList travels as
            ' one NVarChar string, so its format is not checked here, and value4 is sent as Int.
            Return DataUtility.ExecuteReader("qryRENVATECReportData_LoyaltyVisitsYetToEarnCoupons", {
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@ownershipList", ownershipList),
                New SqlParameter("@value4", value4)}, Nothing, transaction)
        End Function
    End Class

End Namespace
