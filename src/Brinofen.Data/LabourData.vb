Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Only Shared functions, each a single stored-procedure call through DataUtility. Each accepts
    ''' an optional SqlTransaction, so a caller can run several calls under one transaction.
    ''' </summary>
    Public Class LabourData

        ''' <summary>
        ''' fiscalYear is a String and periodNo an Integer, the same period keys LabourReportData
        ''' uses for its StoreWTDDailyKPI calls, while entityID here is a Long.
        ''' </summary>
        Public Shared Function qryRENVATEC_LabourDay_MinMax_EntityID_FiscalYear_PeriodNo(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATEC_LabourDay_MinMax_EntityID_FiscalYear_PeriodNo", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Both Date values are inferred as SQL datetime, so an unset Date (year 1) fails when the
        ''' command runs instead of matching nothing. Given the same SqlTransaction as other calls,
        ''' its effect is committed or rolled back with theirs.
        ''' </summary>
        Public Shared Function qryRENVATECLabourDay_Delete_ByDateRange(
            ByVal entityID As Long,
            ByVal startTime As Date,
            ByVal endTime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLabourDay_Delete_ByDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' CLng converts the single value the procedure returns: a decimal 42.0 becomes 42, Nothing
        ''' becomes 0, and DBNull.Value throws InvalidCastException. literalTime is a fourth Date
        ''' sent alongside the start and end times.
        ''' </summary>
        Public Shared Function qryRENVATECLabourDay_Insert_Scalar(
            ByVal entityID As Long,
            ByVal startTime As Date,
            ByVal endTime As Date,
            ByVal literalTime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECLabourDay_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@literalTime", literalTime)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Takes one typed Long ID and returns ExecuteNonQuery's Integer unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECLabourDetail_AutoUpdate(
            ByVal attendShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECLabourDetail_AutoUpdate", {New SqlParameter("@attendShiftID", attendShiftID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' labourDayID is a Long, the type qryRENVATECLabourDay_Insert_Scalar returns, so that
        ''' result can be passed straight in. The scalar is converted with CLng under the same
        ''' rules: Nothing becomes 0, and DBNull.Value throws.
        ''' </summary>
        Public Shared Function qryRENVATECLabourShift_Insert_Scalar(
            ByVal labourDayID As Long,
            ByVal startTime As Date,
            ByVal endTime As Date,
            ByVal description As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECLabourShift_Insert", {
                New SqlParameter("@labourDayID", labourDayID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@description", description)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' labourDayID and labourShiftID are Object so a caller can send DBNull.Value for SQL NULL.
        ''' Nothing leaves those parameters unsent, which is not the same as NULL to the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECLabourShift_ListBy_EntityID_FiscalYear_PeriodNo_LabourDayID_LabourShiftID(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal labourDayID As Object,
            ByVal labourShiftID As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECLabourShift_ListBy_EntityID_FiscalYear_PeriodNo_LabourDayID_LabourShiftID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@labourDayID", labourDayID),
                New SqlParameter("@labourShiftID", labourShiftID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Only an entity and a single start date are sent, both typed, so both always carry a
        ''' value.
        ''' </summary>
        Public Shared Function qryRENVATECLabourShift_SelectBy_EntityID_Time_New(
            ByVal entityID As Long,
            ByVal startDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECLabourShift_SelectBy_EntityID_Time_New", {New SqlParameter("@entityID", entityID), New SqlParameter("@startDate", startDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Has no filter parameters and returns an open reader that the caller must close or
        ''' dispose.
        ''' </summary>
        Public Shared Function qryMMSAbsenceReason_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAbsenceReason_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both IDs are typed Long, so both are always sent. The Integer result is
        ''' ExecuteNonQuery's, unchanged.
        ''' </summary>
        Public Shared Function qryMMSAttendShift_InsertPunchAuthorizationRequest(
            ByVal entityId As Long,
            ByVal attendShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSAttendShift_InsertPunchAuthorizationRequest", {New SqlParameter("@entityId", entityId), New SqlParameter("@attendShiftId", attendShiftId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the scalar as Object with no conversion, unlike the functions here that apply
        ''' CInt or CLng. The caller must therefore handle Nothing and DBNull.Value itself before
        ''' converting.
        ''' </summary>
        Public Shared Function qryMMSLabourRole_GetIDByID_Scalar(
            ByVal roleId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSLabourRole_GetIDByID", {New SqlParameter("@roleId", roleId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSLabourRole_GetIDByName_Scalar(
            ByVal roleName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSLabourRole_GetIDByName", {New SqlParameter("@roleName", roleName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by entity and a DateTime range. The open reader belongs to the caller and should
        ''' be disposed, for example with Using.
        ''' </summary>
        Public Shared Function qryRENVATECAttendShift_ListEmployeeIDsByEntityDateRange_Reader(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECAttendShift_ListEmployeeIDsByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Ten Object inputs let the caller send DBNull.Value for any punch field. utcNow is a
        ''' typed DateTime the caller must supply, because this code reads no clock itself, so the
        ''' timestamp comes entirely from the caller.
        ''' </summary>
        Public Shared Function qryRENVATECAttendShift_SaveTimePunch(
            ByVal entityId As Object,
            ByVal employeeId As Object,
            ByVal punchType As Object,
            ByVal time As Object,
            ByVal laborDay As Object,
            ByVal laborJobTypeId As Object,
            ByVal laborRoleId As Object,
            ByVal payRate As Object,
            ByVal source As Object,
            ByVal userID As Object,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAttendShift_SaveTimePunch", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@employeeId", employeeId),
                New SqlParameter("@punchType", punchType),
                New SqlParameter("@time", time),
                New SqlParameter("@laborDay", laborDay),
                New SqlParameter("@laborJobTypeId", laborJobTypeId),
                New SqlParameter("@laborRoleId", laborRoleId),
                New SqlParameter("@payRate", payRate),
                New SqlParameter("@source", source),
                New SqlParameter("@userID", userID),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' employeeID is an Integer while entityID is a Long. startDate and endDate are Object, so
        ''' DBNull.Value can be passed for either, and their SQL type follows the boxed value; a
        ''' boxed Date, for example, is sent as datetime.
        ''' </summary>
        Public Shared Function qryRENVATECLabourPay_CalculateForPayCycle_Reader(
            ByVal entityID As Long,
            ByVal employeeID As Integer,
            ByVal startDate As Object,
            ByVal endDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECLabourPay_CalculateForPayCycle", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a single typed Long filter. The reader stays open until the caller disposes it.
        ''' </summary>
        Public Shared Function qryRENVATECPayCycle_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECPayCycle_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
