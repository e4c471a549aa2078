Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the procedures for forecast-adjustment audit data. The insert and the DataSet list are
    ''' keyed by auditID; the reader is keyed by entityID and a date window.
    ''' </summary>
    Public Class AuditForecastAdjustmentData

        Public Shared Function qryRENVATECAuditForecastAdjustment_Insert(
            ByVal auditID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal adjustmentType As Integer,
            ByVal adjustmentValue As Decimal,
            ByVal reason As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' adjustmentValue is Decimal, so its parameter is typed decimal. startDate and endDate
            ' go in as DateTime, and nothing here checks that startDate precedes endDate.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditForecastAdjustment_Insert", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@adjustmentType", adjustmentType),
                New SqlParameter("@adjustmentValue", adjustmentValue),
                New SqlParameter("@reason", reason)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAuditForecastAdjustment_ListByAuditID(
            ByVal auditID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Returns a DataSet rather than a reader. tableName defaults to "table0", and
            ' connection and transaction pass straight to DataUtility.
            Return DataUtility.ExecuteDataSet("qryRENVATECAuditForecastAdjustment_ListByAuditID", {New SqlParameter("@auditID", auditID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECForecastingAuditLogDetails_ListByAdjustmentDate_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs a differently named procedure from the other two methods and filters by
            ' entityID with startDate and endDate. The caller must dispose the reader.
            Return DataUtility.ExecuteReader("qryRENVATECForecastingAuditLogDetails_ListByAdjustmentDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
