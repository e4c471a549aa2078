Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Reporting

    Public Class DailyReconciliationRSReportData

        ''' <summary>
        ''' dateValue is typed Object, so its SQL type comes from the runtime value: a Date becomes
        ''' DateTime, a String becomes NVarChar, and DBNull.Value sends NULL. entityID is an Integer
        ''' here, sent as Int, not Long as in the other report classes.
        ''' </summary>
        Public Shared Function qryMMSReportData_DailyReconciliation_1B_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_1B", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_2_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reuses the shared parameter pair. Nothing here catches exceptions, so a failing
            ' query surfaces straight from ExecuteReader, and on success the caller must dispose
            ' the reader.
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_2", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_3B_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_3B", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_4B_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_4B", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_5_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_5", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_6B_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_6B", {New SqlParameter("@entityID", entityID), New SqlParameter("@dateValue", dateValue)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSReportData_DailyReconciliation_8_Reader(
            ByVal entityID As Integer,
            ByVal dateValue As Object,
            ByVal bankingTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSReportData_DailyReconciliation_8", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@bankingTypeID", bankingTypeID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
