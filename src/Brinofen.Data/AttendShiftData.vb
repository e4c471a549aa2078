Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' A Module, so every member is implicitly Shared and callable without a qualifier wherever
    ''' this namespace is imported. It keeps no fields, so calls share nothing except what callers
    ''' pass in, such as one transaction used across several calls.
    ''' </summary>
    Public Module AttendShiftData

        ''' <summary>
        ''' Sends the shift id with the acting userID and a UTC time supplied by the caller. Because
        ''' the time is not read from the clock here, one value can be stamped across several calls
        ''' made in the same transaction.
        ''' </summary>
        Public Function qryRENVATECAttendShift_AutoUpdate(
            ByVal attendShiftID As Long,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout is 0 unless given and goes to DataUtility.ExecuteNonQuery unchanged; what 0
            ' means is decided there.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_AutoUpdate", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Converts the value DataUtility.ExecuteScalar returns with CBool. A number such as 1
        ''' gives True and 0 gives False, Nothing gives False, and a DBNull value makes CBool throw
        ''' InvalidCastException.
        ''' </summary>
        Public Function qryRENVATECAttendShift_CheckIfClockedIn_Scalar(
            ByVal employeeID As Long,
            ByVal currentTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECAttendShift_CheckIfClockedIn", {New SqlParameter("@employeeID", employeeID), New SqlParameter("@currentTime", currentTime)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes by attendShiftID alone and returns DataUtility's Integer unchanged. Unlike the
        ''' break delete further down, it sends no userID or time.
        ''' </summary>
        Public Function qryRENVATECAttendShift_Delete(
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_Delete", {New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' breakEndTime and breakEndTime2 are separate values, both sent as given with no check
        ''' that they agree. deductFromPay is an Integer here, not the Boolean deduct used by the
        ''' break insert.
        ''' </summary>
        Public Function qryRENVATECAttendShift_EndBreakByEmployeeID(
            ByVal employeeID As Long,
            ByVal entityID As Long,
            ByVal breakEndTime As DateTime,
            ByVal breakEndTime2 As DateTime,
            ByVal deductFromPay As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_EndBreakByEmployeeID", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@breakEndTime", breakEndTime),
                New SqlParameter("@breakEndTime2", breakEndTime2),
                New SqlParameter("@deductFromPay", deductFromPay),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Gives back two independent results: DataUtility's Integer and, through
        ''' affectedAttendShiftID, whatever id the procedure writes to its output parameter.
        ''' </summary>
        Public Function qryRENVATECAttendShift_EndShiftByEmployeeID(
            ByVal employeeID As Long,
            ByVal entityID As Long,
            ByVal actualEndTime As DateTime,
            ByVal actualEndTime2 As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByRef affectedAttendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Direction Output means the value is read back after the call. A Long output needs no
            ' Size, unlike the MAX-length string in AllocationData.
            Dim affectedAttendShiftIDParameter As New SqlParameter("@affectedAttendShiftID", affectedAttendShiftID) With {.Direction = ParameterDirection.Output}
            ' The Integer is held in result so the output parameter can be read before the method
            ' returns.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_EndShiftByEmployeeID", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actualEndTime", actualEndTime),
                New SqlParameter("@actualEndTime2", actualEndTime2),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                affectedAttendShiftIDParameter}, Nothing, transaction, timeout)
            ' A DBNull output becomes Nothing, which assigns 0 to the Long. For example, an output
            ' of 5120 arrives as 5120 and a NULL arrives as 0. If the call throws, this line never
            ' runs and the caller's variable is unchanged.
            affectedAttendShiftID = If(IsDBNull(affectedAttendShiftIDParameter.Value), Nothing, affectedAttendShiftIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Export family: this and the following Export methods send an entity and a date range and
        ''' return the procedure's result tables in a DataSet. The variants that also take
        ''' currentTime forward it as a fourth parameter.
        ''' </summary>
        Public Function qryRENVATECAttendShift_Export(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' tableName (default "table0"), connection, transaction and timeout are all forwarded
            ' to DataUtility.ExecuteDataSet. When no connection is passed, the choice of
            ' connection is left to DataUtility.
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_Export", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Differs from Export only by also sending currentTime, which the caller must supply since
        ''' it is not read from the clock here.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportAccrivia(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentTime As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportAccrivia", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentTime", currentTime)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same three inputs as Export but calls a separate procedure, which defines the
        ''' shape of the returned tables.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportDetail(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportDetail", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same entity and date-range inputs; only the procedure name differs from Export.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportFromLabourPayAllocation(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportFromLabourPayAllocation", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the caller's currentTime as a fourth parameter alongside the entity and date
        ''' range.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportHDS(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentTime As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportHDS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentTime", currentTime)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Three inputs only, with no currentTime, like Export and ExportDetail.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportMYOB(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportMYOB", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Four inputs including currentTime, the same parameter set as the other two currentTime
        ''' variants.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ExportNeller(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentTime As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ExportNeller", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentTime", currentTime)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns a live reader rather than a DataSet, so rows stream while the caller reads. No
        ''' table name or connection can be chosen, and the caller must dispose the reader when
        ''' done.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_FindDistinctEmployeesByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Identifies the employee by posIdName, a String, instead of employeeID. Otherwise the
        ''' parameters match EndBreakByEmployeeID, including the paired break end times.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromPOS_EndBreak(
            ByVal posIdName As String,
            ByVal entityID As Long,
            ByVal breakEndTime As DateTime,
            ByVal breakEndTime2 As DateTime,
            ByVal deductFromPay As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' userID is an Object placed straight into SqlParameter. DBNull.Value sends SQL NULL,
            ' while Nothing leaves the parameter without a value, which SqlClient treats as not
            ' supplied.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromPOS_EndBreak", {
                New SqlParameter("@posIdName", posIdName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@breakEndTime", breakEndTime),
                New SqlParameter("@breakEndTime2", breakEndTime2),
                New SqlParameter("@deductFromPay", deductFromPay),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds externalReference to the end-shift parameters and returns a shift id through
        ''' affectedShiftId. That id is read back the same way as in EndShiftByEmployeeID.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromPOS_EndShift(
            ByVal posIdName As String,
            ByVal entityID As Long,
            ByVal actualEndTime As DateTime,
            ByVal actualEndTime2 As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByVal externalReference As String,
            ByRef affectedShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' This output is named @affectedShiftId, unlike @affectedAttendShiftID in the other
            ' three shift calls with an output. Each name has to match its own procedure's
            ' parameter.
            Dim affectedShiftIdParameter As New SqlParameter("@affectedShiftId", affectedShiftId) With {.Direction = ParameterDirection.Output}
            ' externalReference is a String. A Nothing value leaves the SqlParameter empty, which
            ' SqlClient treats as not supplied; DBNull.Value is what sends SQL NULL.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromPOS_EndShift", {
                New SqlParameter("@posIdName", posIdName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actualEndTime", actualEndTime),
                New SqlParameter("@actualEndTime2", actualEndTime2),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                New SqlParameter("@externalReference", externalReference),
                affectedShiftIdParameter}, Nothing, transaction, timeout)
            ' As with the other outputs, DBNull becomes 0 in the Long affectedShiftId. A NULL
            ' output and an output of 0 therefore look the same to the caller.
            affectedShiftId = If(IsDBNull(affectedShiftIdParameter.Value), Nothing, affectedShiftIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Mirror of FromPOS_EndBreak using start times: posIdName picks the employee, and both
        ''' breakStartTime values are sent as given.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromPOS_StartBreak(
            ByVal posIdName As String,
            ByVal entityID As Long,
            ByVal breakStartTime As DateTime,
            ByVal breakStartTime2 As DateTime,
            ByVal deductFromPay As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromPOS_StartBreak", {
                New SqlParameter("@posIdName", posIdName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@breakStartTime", breakStartTime),
                New SqlParameter("@breakStartTime2", breakStartTime2),
                New SqlParameter("@deductFromPay", deductFromPay),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The widest start call. Besides the paired start times, it sends payRate (a Double),
        ''' jobId, shiftInfo and externalReference, and it returns an id through
        ''' affectedAttendShiftID.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromPOS_StartShift(
            ByVal posIdName As String,
            ByVal entityID As Long,
            ByVal actualStartTime As DateTime,
            ByVal actualStartTime2 As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal payRate As Double,
            ByVal jobId As Integer,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByVal externalReference As String,
            ByRef affectedAttendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Same output pattern as EndShiftByEmployeeID: the parameter is declared Output and
            ' read after the call.
            Dim affectedAttendShiftIDParameter As New SqlParameter("@affectedAttendShiftID", affectedAttendShiftID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromPOS_StartShift", {
                New SqlParameter("@posIdName", posIdName),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actualStartTime", actualStartTime),
                New SqlParameter("@actualStartTime2", actualStartTime2),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@jobId", jobId),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                New SqlParameter("@externalReference", externalReference),
                affectedAttendShiftIDParameter}, Nothing, transaction, timeout)
            ' A NULL from the procedure leaves affectedAttendShiftID at 0. A call that throws
            ' leaves the caller's variable untouched because this line is not reached.
            affectedAttendShiftID = If(IsDBNull(affectedAttendShiftIDParameter.Value), Nothing, affectedAttendShiftIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Takes one actualEndTime rather than two and employeeID instead of posIdName. It has no
        ''' output id, so the caller gets back only DataUtility's Integer.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromWebService_EndShift(
            ByVal entityID As Long,
            ByVal employeeID As Long,
            ByVal actualEndTime As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromWebService_EndShift", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@actualEndTime", actualEndTime),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Start counterpart of the call above: a single actualStartTime plus payRate and jobId.
        ''' There is no output parameter, so no shift id comes back from this call.
        ''' </summary>
        Public Function qryRENVATECAttendShift_FromWebService_StartShift(
            ByVal entityID As Long,
            ByVal employeeID As Long,
            ByVal actualStartTime As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal payRate As Double,
            ByVal jobId As Integer,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' jobId is an Integer here, while UpdateWithEmployeeID takes a Long jobID.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_FromWebService_StartShift", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@actualStartTime", actualStartTime),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@jobId", jobId),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the entity and date range only; GetAttendanceByEmployee sends the same three
        ''' values plus employeeNumber.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetAttendanceAll(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_GetAttendanceAll", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' employeeNumber is a String, not the Long employeeID used elsewhere in this module, so it
        ''' is sent as text.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetAttendanceByEmployee(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal employeeNumber As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_GetAttendanceByEmployee", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@employeeNumber", employeeNumber)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Keyed by store (a String) and requestDate rather than entityID. GetRosterInformation
        ''' takes exactly the same two inputs.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetClockedTimes_Reader(
            ByVal store As String,
            ByVal requestDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_GetClockedTimes", {New SqlParameter("@store", store), New SqlParameter("@requestDate", requestDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up a single shift by attendShiftID and returns a DataSet, forwarding tableName,
        ''' connection and timeout.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetLabourDayDetails(
            ByVal attendShiftID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_GetLabourDayDetails", {New SqlParameter("@attendShiftID", attendShiftID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same store and requestDate inputs as GetClockedTimes but a different procedure. The
        ''' caller must dispose the reader.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetRosterInformation_Reader(
            ByVal store As String,
            ByVal requestDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_GetRosterInformation", {New SqlParameter("@store", store), New SqlParameter("@requestDate", requestDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The reader is returned open. If the procedure selects more than one result set, the
        ''' caller moves between them with IDataReader.NextResult.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetShiftsAndBreaks_Reader(
            ByVal entityId As Long,
            ByVal employeeId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_GetShiftsAndBreaks", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@employeeId", employeeId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a DataSet rather than a scalar, so the caller reads results from rows of the
        ''' table named tableName, "table0" by default.
        ''' </summary>
        Public Function qryRENVATECAttendShift_GetTotalHoursByEntityDateRange(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_GetTotalHoursByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Runs through ExecuteDataSet rather than ExecuteNonQuery, so any rows the procedure
        ''' selects come back in the DataSet. source is sent as text beside entityID.
        ''' </summary>
        Public Function qryRENVATECAttendShift_InsertWithSourceEntityID(
            ByVal employeeID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            ByVal source As String,
            ByVal entityID As Long,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_InsertWithSourceEntityID", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@source", source),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form keyed by entity, employee and date range.
        ''' ListScheduledByEntityEmployeeDateRange takes the same four values for a different
        ''' procedure.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListByEntityEmployeeDateRange_Reader(
            ByVal entityID As Long,
            ByVal employeeId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_ListByEntityEmployeeDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeId", employeeId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityIDList is one String holding several entity ids. Its format is whatever the
        ''' procedure parses, since nothing here splits or checks it.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListByEntityIdsDateRange_Reader(
            ByVal entityIDList As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_ListByEntityIdsDateRange", {
                New SqlParameter("@entityIDList", entityIDList),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form. The _Reader method below calls the same procedure with the same two
        ''' parameters, so the two differ only in how rows reach the caller.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListByStartTimeEntityID(
            ByVal startTime As Date,
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ListByStartTimeEntityID", {New SqlParameter("@startTime", startTime), New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same procedure and parameters as the DataSet form above, but rows stream through an open
        ''' reader that the caller must dispose.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListByStartTimeEntityID_Reader(
            ByVal startTime As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_ListByStartTimeEntityID", {New SqlParameter("@startTime", startTime), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the shift's own id together with entity, employee and the pay start and end, five
        ''' inputs in all. The results come back in the DataSet.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListOverlappingAuthorisedShift(
            ByVal attendShiftID As Long,
            ByVal entityID As Long,
            ByVal employeeID As Long,
            ByVal payStartTime As Date,
            ByVal payEndTime As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_ListOverlappingAuthorisedShift", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@payStartTime", payStartTime),
                New SqlParameter("@payEndTime", payEndTime)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same four inputs as ListByEntityEmployeeDateRange; only the procedure differs.
        ''' </summary>
        Public Function qryRENVATECAttendShift_ListScheduledByEntityEmployeeDateRange_Reader(
            ByVal entityID As Long,
            ByVal employeeId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_ListScheduledByEntityEmployeeDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeId", employeeId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet lookup of one shift; the _Reader overload below calls the same procedure.
        ''' </summary>
        Public Function qryRENVATECAttendShift_Select_ByAttendShiftID(
            ByVal attendShiftID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShift_Select_ByAttendShiftID", {New SqlParameter("@attendShiftID", attendShiftID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the lookup above, with no timeout or connection options.
        ''' </summary>
        Public Function qryRENVATECAttendShift_Select_ByAttendShiftID_Reader(
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_Select_ByAttendShiftID", {New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Start-of-break counterpart of EndBreakByEmployeeID, with identical parameters except
        ''' that start times replace end times.
        ''' </summary>
        Public Function qryRENVATECAttendShift_StartBreakByEmployeeID(
            ByVal employeeID As Long,
            ByVal entityID As Long,
            ByVal breakStartTime As DateTime,
            ByVal breakStartTime2 As DateTime,
            ByVal deductFromPay As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_StartBreakByEmployeeID", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@breakStartTime", breakStartTime),
                New SqlParameter("@breakStartTime2", breakStartTime2),
                New SqlParameter("@deductFromPay", deductFromPay),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same inputs as FromPOS_StartShift, except that employeeID replaces posIdName and there
        ''' is no externalReference. The id comes back through affectedAttendShiftID.
        ''' </summary>
        Public Function qryRENVATECAttendShift_StartShiftByEmployeeID(
            ByVal employeeID As Long,
            ByVal entityID As Long,
            ByVal actualStartTime As DateTime,
            ByVal actualStartTime2 As DateTime,
            ByVal vicinityMinutes As Double,
            ByVal payRate As Double,
            ByVal jobId As Integer,
            ByVal shiftInfo As String,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByRef affectedAttendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The output parameter is seeded from the ByRef argument and read after the call.
            Dim affectedAttendShiftIDParameter As New SqlParameter("@affectedAttendShiftID", affectedAttendShiftID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_StartShiftByEmployeeID", {
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@actualStartTime", actualStartTime),
                New SqlParameter("@actualStartTime2", actualStartTime2),
                New SqlParameter("@vicinityMinutes", vicinityMinutes),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@jobId", jobId),
                New SqlParameter("@shiftInfo", shiftInfo),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                affectedAttendShiftIDParameter}, Nothing, transaction, timeout)
            ' DBNull becomes 0 in the Long. For example, an output of 77 arrives as 77 and a NULL
            ' arrives as 0.
            affectedAttendShiftID = If(IsDBNull(affectedAttendShiftIDParameter.Value), Nothing, affectedAttendShiftIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sends only the shift id with the acting user and time. The returned Integer is
        ''' DataUtility's result unchanged.
        ''' </summary>
        Public Function qryRENVATECAttendShift_Unauthorise(
            ByVal attendShiftID As Long,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_Unauthorise", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' payRate is a Double, so SqlClient sends a rate such as 23.75 as a float. Any rounding to
        ''' the column's precision happens in the database.
        ''' </summary>
        Public Function qryRENVATECAttendShift_UpdatePayRate(
            ByVal attendShiftID As Long,
            ByVal payRate As Double,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_UpdatePayRate", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The fullest update, with fifteen values covering rostered, pay and actual start and end,
        ''' authorisation, job, edit reason and edit flag. authorised is an Object, so a caller can
        ''' send DBNull.Value for NULL as well as a Boolean or a number.
        ''' </summary>
        Public Function qryRENVATECAttendShift_UpdateWithEmployeeID(
            ByVal attendShiftID As Long,
            ByVal employeeID As Long,
            ByVal rostStart As DateTime,
            ByVal rostEnd As DateTime,
            ByVal payStart As DateTime,
            ByVal payEnd As DateTime,
            ByVal authorised As Object,
            ByVal actualStart As DateTime,
            ByVal actualEnd As DateTime,
            ByVal calculatePayroll As Boolean,
            ByVal jobID As Long,
            ByVal editedPunchReasonID As Long,
            ByVal editedFlag As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' calculatePayroll is a Boolean and goes as a bit parameter, while editedFlag is an
            ' Integer, so the two are not interchangeable.
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_UpdateWithEmployeeID", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@rostStart", rostStart),
                New SqlParameter("@rostEnd", rostEnd),
                New SqlParameter("@payStart", payStart),
                New SqlParameter("@payEnd", payEnd),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@actualStart", actualStart),
                New SqlParameter("@actualEnd", actualEnd),
                New SqlParameter("@calculatePayroll", calculatePayroll),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@editedPunchReasonID", editedPunchReasonID),
                New SqlParameter("@editedFlag", editedFlag),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the shift Delete, a break delete carries userID and utcNow, and it takes no
        ''' timeout.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_Delete(
            ByVal attendShiftBreakID As Long,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShiftBreak_Delete", {
                New SqlParameter("@attendShiftBreakID", attendShiftBreakID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' attendShiftBreakID is an input supplied by the caller and is sent near the end with
        ''' employeeID. deduct is a Boolean here, while the start and end break calls use an Integer
        ''' deductFromPay.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_InsertStartEndBreak(
            ByVal attendShiftID As Long,
            ByVal breakStartTime As DateTime,
            ByVal breakEndTime As DateTime,
            ByVal breakRostStartTime As DateTime,
            ByVal breakRostEndTime As DateTime,
            ByVal breakPayStartTime As DateTime,
            ByVal breakPayEndTime As DateTime,
            ByVal deduct As Boolean,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            ByVal attendShiftBreakID As Long,
            ByVal employeeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShiftBreak_InsertStartEndBreak", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@breakStartTime", breakStartTime),
                New SqlParameter("@breakEndTime", breakEndTime),
                New SqlParameter("@breakRostStartTime", breakRostStartTime),
                New SqlParameter("@breakRostEndTime", breakRostEndTime),
                New SqlParameter("@breakPayStartTime", breakPayStartTime),
                New SqlParameter("@breakPayEndTime", breakPayEndTime),
                New SqlParameter("@deduct", deduct),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow),
                New SqlParameter("@attendShiftBreakID", attendShiftBreakID),
                New SqlParameter("@employeeID", employeeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form that takes tableName and connection but no timeout. The next method reads
        ''' the same procedure through a reader.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_ListByAttendShiftID(
            ByVal attendShiftID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAttendShiftBreak_ListByAttendShiftID", {New SqlParameter("@attendShiftID", attendShiftID)}, tableName, connection, transaction)
        End Function

        Public Function qryRENVATECAttendShiftBreak_ListByAttendShiftID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShiftBreak_ListByAttendShiftID", {New SqlParameter("@attendShiftID", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a single break, found by its own id, as an open reader.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_SelectByAttendShiftBreakID_Reader(
            ByVal attendShiftBreakID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShiftBreak_SelectByAttendShiftBreakID", {New SqlParameter("@attendShiftBreakID", attendShiftBreakID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the rostered and pay start and end of one break. deduct is an Integer here,
        ''' whereas UpdateFull takes a Boolean for the same parameter name.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_Update(
            ByVal attendShiftBreakID As Long,
            ByVal rostStart As Date,
            ByVal rostEnd As Date,
            ByVal payStart As Date,
            ByVal payEnd As Date,
            ByVal deduct As Integer,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShiftBreak_Update", {
                New SqlParameter("@attendShiftBreakID", attendShiftBreakID),
                New SqlParameter("@rostStart", rostStart),
                New SqlParameter("@rostEnd", rostEnd),
                New SqlParameter("@payStart", payStart),
                New SqlParameter("@payEnd", payEnd),
                New SqlParameter("@deduct", deduct),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends every break field, including active and source: fourteen values in all, each as
        ''' given. Nothing here checks that a start precedes its end.
        ''' </summary>
        Public Function qryRENVATECAttendShiftBreak_UpdateFull(
            ByVal attendShiftBreakID As Long,
            ByVal attendShiftID As Long,
            ByVal employeeID As Long,
            ByVal breakStartTime As DateTime,
            ByVal breakEndTime As DateTime,
            ByVal active As Boolean,
            ByVal source As String,
            ByVal breakRostStartTime As DateTime,
            ByVal breakRostEndTime As DateTime,
            ByVal breakPayStartTime As DateTime,
            ByVal breakPayEndTime As DateTime,
            ByVal deduct As Boolean,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShiftBreak_UpdateFull", {
                New SqlParameter("@attendShiftBreakID", attendShiftBreakID),
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@breakStartTime", breakStartTime),
                New SqlParameter("@breakEndTime", breakEndTime),
                New SqlParameter("@active", active),
                New SqlParameter("@source", source),
                New SqlParameter("@breakRostStartTime", breakRostStartTime),
                New SqlParameter("@breakRostEndTime", breakRostEndTime),
                New SqlParameter("@breakPayStartTime", breakPayStartTime),
                New SqlParameter("@breakPayEndTime", breakPayEndTime),
                New SqlParameter("@deduct", deduct),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Records the old and new start, end and pay times, job and authorisation side by side.
        ''' Job and authorisation go as Strings, and the acting user goes as username text rather
        ''' than the userID Object used elsewhere.
        ''' </summary>
        Public Function qryRENVATECAttendShiftLog_Insert(
            ByVal attendShiftID As Long,
            ByVal newStartTime As DateTime,
            ByVal newEndTime As DateTime,
            ByVal oldStartTime As DateTime,
            ByVal oldEndTime As DateTime,
            ByVal newPayStartTime As DateTime,
            ByVal newPayEndTime As DateTime,
            ByVal oldPayStartTime As DateTime,
            ByVal oldPayEndTime As DateTime,
            ByVal newJobID As String,
            ByVal oldJobID As String,
            ByVal newAuthorised As String,
            ByVal oldAuthorised As String,
            ByVal username As String,
            ByVal now As DateTime,
            ByVal action As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Converts the value the procedure returns with CInt. A decimal 42 gives 42, Nothing
            ' gives 0, and DBNull throws InvalidCastException. CInt rounds a fraction to the
            ' nearest even integer, so 2.5 gives 2.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECAttendShiftLog_Insert", {
                New SqlParameter("@attendShiftID", attendShiftID),
                New SqlParameter("@newStartTime", newStartTime),
                New SqlParameter("@newEndTime", newEndTime),
                New SqlParameter("@oldStartTime", oldStartTime),
                New SqlParameter("@oldEndTime", oldEndTime),
                New SqlParameter("@newPayStartTime", newPayStartTime),
                New SqlParameter("@newPayEndTime", newPayEndTime),
                New SqlParameter("@oldPayStartTime", oldPayStartTime),
                New SqlParameter("@oldPayEndTime", oldPayEndTime),
                New SqlParameter("@newJobID", newJobID),
                New SqlParameter("@oldJobID", oldJobID),
                New SqlParameter("@newAuthorised", newAuthorised),
                New SqlParameter("@oldAuthorised", oldAuthorised),
                New SqlParameter("@username", username),
                New SqlParameter("@now", now),
                New SqlParameter("@action", action)}, Nothing, transaction, timeout))
        End Function
    End Module

End Namespace
