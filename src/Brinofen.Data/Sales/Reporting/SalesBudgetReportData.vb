Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Sales.Reporting

    Public Class SalesBudgetReportData

        ''' <summary>
        ''' Seven values are bound by name: the current and previous fiscal year labels and their
        ''' DateTime bounds. DateTime goes out as the SQL DateTime type, whose range starts in 1753,
        ''' so DateTime.MinValue as a bound fails when the command runs. The caller must dispose the
        ''' reader.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_SalesBudget_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startCurrYear As DateTime,
            ByVal endCurrYear As DateTime,
            ByVal lastFiscalYear As String,
            ByVal startPrevYear As DateTime,
            ByVal endPrevYear As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_SalesBudget", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startCurrYear", startCurrYear),
                New SqlParameter("@endCurrYear", endCurrYear),
                New SqlParameter("@lastFiscalYear", lastFiscalYear),
                New SqlParameter("@startPrevYear", startPrevYear),
                New SqlParameter("@endPrevYear", endPrevYear)}, Nothing, transaction)
        End Function
    End Class

End Namespace
