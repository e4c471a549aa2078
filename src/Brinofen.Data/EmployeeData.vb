Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups employee, job and shift queries in a Module, so its functions are shared and need no
    ''' instance. Each function builds its SqlParameter array and calls DataUtility for a row count,
    ''' a DataSet or a reader. Only the labour-job insert reads a value back, through an output
    ''' parameter that is copied into a ByRef argument after the call returns.
    ''' </summary>
    Public Module EmployeeData

        Public Function qryMMSEmployee_GetEmployeeIdFromPOSIdName(
            ByVal pOSIdName As String,
            ByVal entityId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEmployee_GetEmployeeIdFromPOSIdName", {New SqlParameter("@pOSIdName", pOSIdName), New SqlParameter("@entityId", entityId)}, tableName, connection, transaction)
        End Function

        Public Function qryMMSEmployee_InsertSecurityGroups(
            ByVal securityGroups As String,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployee_InsertSecurityGroups", {New SqlParameter("@securityGroups", securityGroups), New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Function qryMMSEmployee_LabourJob_Insert(
            ByVal systemEmployeeId As Long,
            ByVal jobId As Long,
            ByVal payRate As Decimal,
            ByVal isPrimary As Boolean,
            ByRef newJobId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Marked Output so the query can set it. Its value is only readable after
            ' ExecuteNonQuery returns, which is why newJobId is assigned afterwards.
            Dim newJobIdParameter As New SqlParameter("@newJobId", newJobId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSEmployee_LabourJob_Insert", {
                New SqlParameter("@systemEmployeeId", systemEmployeeId),
                New SqlParameter("@jobId", jobId),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@isPrimary", isPrimary),
                newJobIdParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which as an Integer is 0; otherwise the Object is
            ' narrowed to Integer implicitly. For example, an output of 57 sets newJobId to 57,
            ' and a NULL output sets it to 0.
            newJobId = If(IsDBNull(newJobIdParameter.Value), Nothing, newJobIdParameter.Value)
            Return result
        End Function

        Public Function qryMMSEmployee_RemoveSecurityGroups(
            ByVal securityGroupsList As String,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployee_RemoveSecurityGroups", {New SqlParameter("@securityGroupsList", securityGroupsList), New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes only userID; which employee number gets written is determined by the query.
        ''' </summary>
        Public Function qryMMSEmployeeImport_UpdateEmployeeNumberWithUserID(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEmployeeImport_UpdateEmployeeNumberWithUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts one attendance shift from 24 values sent in the listed order. A Date argument
        ''' cannot carry NULL, because Nothing becomes Date.MinValue, while userID is Object so it
        ''' can carry DBNull.Value.
        ''' </summary>
        Public Function qryRENVATEC_Base_AttendShift_Insert(
            ByVal employeeID As Long,
            ByVal startTime As Date,
            ByVal endTime As Date,
            ByVal active As Boolean,
            ByVal source As String,
            ByVal sourceID As Long,
            ByVal rostStartTime As Date,
            ByVal rostEndTime As Date,
            ByVal payStartTime As Date,
            ByVal payEndTime As Date,
            ByVal authorised As Boolean,
            ByVal jobID As Long,
            ByVal payRate As Decimal,
            ByVal entityID As Long,
            ByVal isSalesRelated As Boolean,
            ByVal salary As Boolean,
            ByVal lastConfirmed As Date,
            ByVal updated As Date,
            ByVal logged As Date,
            ByVal info As String,
            ByVal calculatePayroll As Boolean,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' attendShiftID is an ordinary input here, not an output like @newJobId above, so
            ' nothing is read back. utcNow comes from the caller rather than being taken here.
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_Base_AttendShift_Insert", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@active", active),
                New SqlParameter("@source", source),
                New SqlParameter("@sourceID", sourceID),
                New SqlParameter("@rostStartTime", rostStartTime),
                New SqlParameter("@rostEndTime", rostEndTime),
                New SqlParameter("@payStartTime", payStartTime),
                New SqlParameter("@payEndTime", payEndTime),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@isSalesRelated", isSalesRelated),
                New SqlParameter("@salary", salary),
                New SqlParameter("@lastConfirmed", lastConfirmed),
                New SqlParameter("@updated", updated),
                New SqlParameter("@logged", logged),
                New SqlParameter("@info", info),
                New SqlParameter("@calculatePayroll", calculatePayroll),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The method name ends in _Reader but the query name does not. The returned IDataReader is
        ''' IDisposable, and the caller must close it, since this function returns before any rows
        ''' are read.
        ''' </summary>
        Public Function qryRENVATEC_Base_EmployeeAvailabilityReport_List_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATEC_Base_EmployeeAvailabilityReport_List", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
