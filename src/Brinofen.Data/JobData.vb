Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Only Shared functions. The DataSet functions add an optional timeout to the usual tableName,
    ''' connection and transaction and pass it as the last argument of DataUtility.ExecuteDataSet;
    ''' the reader functions take only a transaction.
    ''' </summary>
    Public Class JobData

        ''' <summary>
        ''' jobID is Object, so a caller can pass a boxed number or DBNull.Value. A Nothing value is
        ''' not sent as SQL NULL. The result is ExecuteNonQuery's Integer, returned unchanged.
        ''' </summary>
        Public Shared Function qryMMSJob_Delete(ByVal jobID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJob_Delete", {New SqlParameter("@jobID", jobID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' timeout defaults to 0 and is passed straight through. What 0 means is settled inside
        ''' DataUtility.ExecuteDataSet, not here.
        ''' </summary>
        Public Shared Function qryMMSJob_ForDropdown(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSJob_ForDropdown", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSJob_GetByJobID(
            ByVal jobID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSJob_GetByJobID", {New SqlParameter("@jobID", jobID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSJob_GetByJobID_Reader(ByVal jobID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSJob_GetByJobID", {New SqlParameter("@jobID", jobID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSJob_GetByJobName(
            ByVal jobName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSJob_GetByJobName", {New SqlParameter("@jobName", jobName)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSJob_GetByJobName_Reader(
            ByVal jobName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSJob_GetByJobName", {New SqlParameter("@jobName", jobName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends both an entity ID and a POS code, by name, and forwards timeout as the other
        ''' DataSet functions do.
        ''' </summary>
        Public Shared Function qryMMSJob_GetByPosCode(
            ByVal entityId As Long,
            ByVal posCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSJob_GetByPosCode", {New SqlParameter("@entityId", entityId), New SqlParameter("@posCode", posCode)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Nine Object inputs, all plain input parameters. jobID is sent like the others, and
        ''' nothing is read back after the call. An argument set to DBNull.Value reaches the
        ''' procedure as SQL NULL, whereas Nothing leaves that parameter unsent.
        ''' </summary>
        Public Shared Function qryMMSJob_Insert(
            ByVal name As Object,
            ByVal sortOrder As Object,
            ByVal calculatePayroll As Object,
            ByVal earlyClockIn As Object,
            ByVal earlyClockOut As Object,
            ByVal lateClockIn As Object,
            ByVal lateClockOut As Object,
            ByVal labourAgeCategoryID As Object,
            ByVal jobID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJob_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@calculatePayroll", calculatePayroll),
                New SqlParameter("@earlyClockIn", earlyClockIn),
                New SqlParameter("@earlyClockOut", earlyClockOut),
                New SqlParameter("@lateClockIn", lateClockIn),
                New SqlParameter("@lateClockOut", lateClockOut),
                New SqlParameter("@labourAgeCategoryID", labourAgeCategoryID),
                New SqlParameter("@jobID", jobID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' ListAll and ListAll_Reader run the same procedure. Only the DataSet form accepts a
        ''' timeout.
        ''' </summary>
        Public Shared Function qryMMSJob_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSJob_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSJob_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSJob_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same nine values as the insert, reordered with jobID first. Every argument is
        ''' Object, so a value of the wrong type is not caught at compile time and only fails when
        ''' SqlClient converts it.
        ''' </summary>
        Public Shared Function qryMMSJob_Update(
            ByVal jobID As Object,
            ByVal name As Object,
            ByVal sortOrder As Object,
            ByVal calculatePayroll As Object,
            ByVal earlyClockIn As Object,
            ByVal earlyClockOut As Object,
            ByVal lateClockIn As Object,
            ByVal lateClockOut As Object,
            ByVal labourAgeCategoryID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSJob_Update", {
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@name", name),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@calculatePayroll", calculatePayroll),
                New SqlParameter("@earlyClockIn", earlyClockIn),
                New SqlParameter("@earlyClockOut", earlyClockOut),
                New SqlParameter("@lateClockIn", lateClockIn),
                New SqlParameter("@lateClockOut", lateClockOut),
                New SqlParameter("@labourAgeCategoryID", labourAgeCategoryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' configurationInteger is Object, so its SQL type is inferred from whatever value the
        ''' caller boxes: a boxed Integer 5 is sent as int, and a boxed Long 5 as bigint.
        ''' </summary>
        Public Shared Function qryMMSJobsAndRoles_GetAll_Reader(
            ByVal configurationInteger As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSJobsAndRoles_GetAll", {New SqlParameter("@configurationInteger", configurationInteger)}, Nothing, transaction)
        End Function
    End Class

End Namespace
