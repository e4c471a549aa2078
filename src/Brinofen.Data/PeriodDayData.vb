Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Fetches period-day rows for one fiscal year and period number as a DataSet by passing both
    ''' values as named SQL parameters to DataUtility.ExecuteDataSet.
    ''' </summary>
    Public Class PeriodDayData

        Public Shared Function qryRENVATECPeriodDay_ListByYearPeriod(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' fiscalYear is sent as a string and periodNo as int, and unlike most DataSet calls in
            ' this namespace no timeout can be given.
            Return DataUtility.ExecuteDataSet("qryRENVATECPeriodDay_ListByYearPeriod", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

    End Class

End Namespace
