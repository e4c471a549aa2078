Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.DALSAVEX

    Public Class DALSAVEXReportData

        Public Shared Function qryRENVATECReportData_DALSAVEXGetSameStoreSalesDate_Reader(
            ByVal tradingDate As Date,
            ByVal prevYearsLength As Integer,
            ByVal calendarID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A tradingDate of Date.MinValue is sent as NULL. prevYearsLength and calendarID are
            ' Integers and are always sent as given. Without a transaction, the returned reader
            ' owns its connection and closes it when the reader is closed.
            Return DataUtility.ExecuteReader("qryRENVATECReportData_DALSAVEXGetSameStoreSalesDate", {
                New SqlParameter("@tradingDate", tradingDate),
                New SqlParameter("@prevYearsLength", prevYearsLength),
                New SqlParameter("@calendarID", calendarID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
