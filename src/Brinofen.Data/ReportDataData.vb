Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Queries that return readers for report data. Each passes Nothing as the connection and hands
    ''' the IDataReader to the caller, which reads and disposes it.
    ''' </summary>
    Public Class ReportDataData

        Public Shared Function qryMMSReportData_BankingSlip_Reader(
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_BankingSlip", {New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The date range goes as two DateTime parameters and the entity as BigInt. SalesStatistics
        ''' below sends the same three parameters to a different query.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_SalesItemTransactions_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_SalesItemTransactions", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECReportData_SalesStatistics_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_SalesStatistics", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
