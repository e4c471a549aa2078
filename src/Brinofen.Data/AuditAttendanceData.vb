Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that each run one stored procedure through DataUtility, one method per
    ''' procedure, with no state of their own. Each method builds SqlParameter objects from its
    ''' arguments and passes an optional transaction on, so a caller can group several calls in one
    ''' transaction. The insert and scalar calls pass Nothing for the connection argument.
    ''' </summary>
    Public Class AuditAttendanceData

        ''' <summary>
        ''' Writes one audit row for an attendance record and returns the Integer that
        ''' DataUtility.ExecuteNonQuery gives back.
        ''' </summary>
        Public Shared Function qryRENVATECAuditAttendance_Insert(
            ByVal auditID As Long,
            ByVal auditDetails As String,
            ByVal auditField As String,
            ByVal oldValue As String,
            ByVal newValue As String,
            ByVal auditAttendanceID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter names must match those declared by the stored procedure of the same
            ' name.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAuditAttendance_Insert", {
                New SqlParameter("@auditID", auditID),
                New SqlParameter("@auditDetails", auditDetails),
                New SqlParameter("@auditField", auditField),
                New SqlParameter("@oldValue", oldValue),
                New SqlParameter("@newValue", newValue),
                New SqlParameter("@auditAttendanceID", auditAttendanceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unless the caller passes its own name, the table name passed on is "table0"; connection
        ''' and transaction are both passed through.
        ''' </summary>
        Public Shared Function qryRENVATECAuditAttendance_ListByAuditID(
            ByVal auditID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAuditAttendance_ListByAuditID", {New SqlParameter("@auditID", auditID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The _Scalar suffix appears only in this method name: the procedure it runs is
        ''' qryRENVATECReportData_AttendShiftByID, and the Object result must be cast by the caller.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_AttendShiftByID_Scalar(
            ByVal shiftID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryRENVATECReportData_AttendShiftByID", {New SqlParameter("@shiftID", shiftID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The returned IDataReader is IDisposable, so the caller should close it after reading.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_TimeAttendanceAudit_Reader(
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECReportData_TimeAttendanceAudit", {New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs qryRENVATECReportData_WorkedShiftByID, without the _Scalar suffix, and returns an
        ''' uncast Object.
        ''' </summary>
        Public Shared Function qryRENVATECReportData_WorkedShiftByID_Scalar(
            ByVal shiftID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryRENVATECReportData_WorkedShiftByID", {New SqlParameter("@shiftID", shiftID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
