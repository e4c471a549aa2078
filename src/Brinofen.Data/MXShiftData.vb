Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class MXShiftData

        Public Shared Function qryClosePreviousDayWorkFlow(
            ByVal entityId As Long,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' businessDay is sent with its time part intact. Nothing here truncates it to
            ' midnight, so a value at 14:30 reaches the procedure as 14:30.
            Return DataUtility.ExecuteNonQuery("qryClosePreviousDayWorkFlow", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_ByEntityIDByClerkIDByShiftClose_Reader(
            ByVal entityID As Long,
            ByVal clerkID As Long,
            ByVal shiftClose As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' clerkID is a Long here and is sent as BigInt, whereas the duplicate check below
            ' takes an Integer clerkID sent as Int. The reader is the caller's to dispose.
            Return DataUtility.ExecuteReader("qryMMSMXShift_ByEntityIDByClerkIDByShiftClose", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@shiftClose", shiftClose)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_CheckForDuplicateShift_Scalar(
            ByVal entityID As Long,
            ByVal clerkID As Integer,
            ByVal shiftNumber As Long,
            ByVal shiftOpen As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt maps a Nothing scalar to 0 and throws InvalidCastException on DBNull, so a
            ' DBNull result raises an exception in the caller rather than counting as zero.
            Return CInt(DataUtility.ExecuteScalar("qryMMSMXShift_CheckForDuplicateShift", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@shiftOpen", shiftOpen)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSMXShift_Close(
            ByVal entityId As Long,
            ByVal clerkId As Integer,
            ByVal clerkName As String,
            ByVal registerId As Integer,
            ByVal shiftClose As DateTime,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is seeded with the caller's mxShiftId, but the caller gets back
            ' whatever the procedure sets. The value is read from this parameter only after
            ' ExecuteNonQuery has returned, when output values are available.
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_Close", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@shiftClose", shiftClose),
                mxShiftIdParameter}, Nothing, transaction)
            ' The If expression is typed Object, and assigning Nothing to a Long yields 0. A NULL
            ' output, or a Value left as Nothing, therefore arrives as mxShiftId = 0, while an
            ' output of 57 arrives as 57. Because this relies on implicit conversion from Object,
            ' the output must hold a value convertible to Long.
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            ' The return value is the ExecuteNonQuery result and is independent of mxShiftId, so a
            ' 0 in one says nothing about the other.
            Return result
        End Function

        ''' <summary>
        ''' No shift ID is an input here. The inputs are entityID, calendarday, clerkId and
        ''' shiftNumber, and mxShiftId is used only as an output.
        ''' </summary>
        Public Shared Function qryMMSMXShift_CloseCashierShiftByEntityDateClerkShift(
            ByVal entityID As Long,
            ByVal calendarday As Date,
            ByVal clerkId As Integer,
            ByVal shiftNumber As Long,
            ByVal shiftClose As DateTime,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_CloseCashierShiftByEntityDateClerkShift", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarday", calendarday),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@shiftNumber", shiftNumber),
                New SqlParameter("@shiftClose", shiftClose),
                mxShiftIdParameter}, Nothing, transaction)
            ' This uses the same DBNull-to-0 mapping as qryMMSMXShift_Close, so an ID of 0 from
            ' either method cannot be told apart from a NULL output.
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSMXShift_CloseEarliestOpenShift(
            ByVal entityId As Long,
            ByVal clerkId As Integer,
            ByVal clerkName As String,
            ByVal shiftClose As DateTime,
            ByRef mxShiftId As Long,
            ByRef numberOfOpenShifts As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Two outputs are declared, and both are read only after the command completes. The
            ' caller's incoming mxShiftId and numberOfOpenShifts are overwritten on return.
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim numberOfOpenShiftsParameter As New SqlParameter("@numberOfOpenShifts", numberOfOpenShifts) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_CloseEarliestOpenShift", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@shiftClose", shiftClose),
                mxShiftIdParameter,
                numberOfOpenShiftsParameter}, Nothing, transaction)
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            ' A NULL count becomes the literal 0, and a count of 3 becomes 3. The If still yields
            ' Object because one branch is the Object Value, so the assignment relies on implicit
            ' conversion to Integer.
            numberOfOpenShifts = If(IsDBNull(numberOfOpenShiftsParameter.Value), 0, numberOfOpenShiftsParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSMXShift_CountOpenCashierShiftByEntityDate_Scalar(
            ByVal entityID As Long,
            ByVal calendarday As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' calendarday is declared DateTime here and Date in the cashier close above; in Visual
            ' Basic both are the same type and are sent as DateTime. CInt turns a Nothing scalar
            ' into 0 and throws on DBNull.
            Return CInt(DataUtility.ExecuteScalar("qryMMSMXShift_CountOpenCashierShiftByEntityDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@calendarday", calendarday)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSMXShift_CountOpenShiftByUserId_Scalar(
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal cashier As Object,
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' cashier is Object and passed through as given: DBNull.Value sends SQL NULL, while
            ' Nothing leaves the parameter without a value, which SqlClient treats as not
            ' supplied. openDate and closeDate are sent unchanged, with no check that openDate
            ' comes first.
            Return CInt(DataUtility.ExecuteScalar("qryMMSMXShift_CountOpenShiftByUserId", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@cashier", cashier),
                New SqlParameter("@userID", userID)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSMXShift_DeleteByDateRange(
            ByVal entityId As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Runs the procedure for one entity with startDate and endDate as passed. This method
            ' does not check their order, and whether the ends are inclusive is decided by the
            ' procedure, not here.
            Return DataUtility.ExecuteNonQuery("qryMMSMXShift_DeleteByDateRange", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_DeleteCashierOpenShifts(
            ByVal entityID As Long,
            ByVal dayOpen As DateTime,
            ByVal dayClose As DateTime,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends both clerkID and clerkName, so a Nothing clerkName is treated by SqlClient as
            ' not supplied. The result is the ExecuteNonQuery value unchanged.
            Return DataUtility.ExecuteNonQuery("qryMMSMXShift_DeleteCashierOpenShifts", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dayOpen", dayOpen),
                New SqlParameter("@dayClose", dayClose),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_GetByShiftID_Reader(
            ByVal mxShiftID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes a shift ID such as the one the insert and close methods return through
            ' mxShiftId. If they gave 0 for a NULL output, 0 is sent as is.
            Return DataUtility.ExecuteReader("qryMMSMXShift_GetByShiftID", {New SqlParameter("@mxShiftID", mxShiftID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_Insert(
            ByVal EntityId As Long,
            ByVal ShiftType As Object,
            ByVal shiftnumber As Object,
            ByVal shiftOpen As Object,
            ByVal shiftClose As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal exportComplete As Object,
            ByVal accountsExportComplete As Object,
            ByVal source As Object,
            ByVal authorisedBy As Object,
            ByVal registerId As Object,
            ByVal clerkId As Object,
            ByVal clerkName As Object,
            ByVal businessDay As Object,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Fourteen of the fifteen inputs are Object, so each parameter's SQL type comes from
            ' the runtime value the caller passes, and the Nothing-versus-DBNull.Value rule
            ' applies to each one. Only EntityId is typed, as Long. Unlike the cashier and
            ' register inserts, this one sends shiftOpen.
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_Insert", {
                New SqlParameter("@EntityId", EntityId),
                New SqlParameter("@ShiftType", ShiftType),
                New SqlParameter("@shiftnumber", shiftnumber),
                New SqlParameter("@shiftOpen", shiftOpen),
                New SqlParameter("@shiftClose", shiftClose),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@exportComplete", exportComplete),
                New SqlParameter("@accountsExportComplete", accountsExportComplete),
                New SqlParameter("@source", source),
                New SqlParameter("@authorisedBy", authorisedBy),
                New SqlParameter("@registerId", registerId),
                New SqlParameter("@clerkId", clerkId),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@businessDay", businessDay),
                mxShiftIdParameter}, Nothing, transaction)
            ' As in the close methods, a NULL @mxShiftId leaves the caller with 0, not the value
            ' it passed in.
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' entityID, registerID, clerkID, clerkName and shiftClose are typed, and the other six
        ''' inputs are Object. There is no shiftOpen argument, unlike qryMMSMXShift_Insert.
        ''' </summary>
        Public Shared Function qryMMSMXShift_InsertCashierClose(
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal shiftClose As DateTime,
            ByVal ShiftType As Object,
            ByVal shiftnumber As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal source As Object,
            ByVal businessDay As Object,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_InsertCashierClose", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@shiftClose", shiftClose),
                New SqlParameter("@ShiftType", ShiftType),
                New SqlParameter("@shiftnumber", shiftnumber),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@source", source),
                New SqlParameter("@businessDay", businessDay),
                mxShiftIdParameter}, Nothing, transaction)
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Its inputs match qryMMSMXShift_InsertRegisterClose plus daySpan, an Object passed
        ''' through with no range check. It lacks the shiftnumber that
        ''' qryMMSMXShift_InsertCashierClose sends.
        ''' </summary>
        Public Shared Function qryMMSMXShift_InsertCashierCloseOverMultipleDays(
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal shiftClose As DateTime,
            ByVal ShiftType As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal source As Object,
            ByVal daySpan As Object,
            ByVal businessDay As Object,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_InsertCashierCloseOverMultipleDays", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@shiftClose", shiftClose),
                New SqlParameter("@ShiftType", ShiftType),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@source", source),
                New SqlParameter("@daySpan", daySpan),
                New SqlParameter("@businessDay", businessDay),
                mxShiftIdParameter}, Nothing, transaction)
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Its inputs match qryMMSMXShift_InsertCashierClose except that shiftnumber is absent;
        ''' clerkID and clerkName are still sent.
        ''' </summary>
        Public Shared Function qryMMSMXShift_InsertRegisterClose(
            ByVal entityID As Long,
            ByVal registerID As Integer,
            ByVal clerkID As Integer,
            ByVal clerkName As String,
            ByVal shiftClose As DateTime,
            ByVal ShiftType As Object,
            ByVal title As Object,
            ByVal description As Object,
            ByVal source As Object,
            ByVal businessDay As Object,
            ByRef mxShiftId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim mxShiftIdParameter As New SqlParameter("@mxShiftId", mxShiftId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSMXShift_InsertRegisterClose", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerID", registerID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@shiftClose", shiftClose),
                New SqlParameter("@ShiftType", ShiftType),
                New SqlParameter("@title", title),
                New SqlParameter("@description", description),
                New SqlParameter("@source", source),
                New SqlParameter("@businessDay", businessDay),
                mxShiftIdParameter}, Nothing, transaction)
            mxShiftId = If(IsDBNull(mxShiftIdParameter.Value), Nothing, mxShiftIdParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSMXShift_ListByEntityDates_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns a reader the caller must dispose. startTime and endTime are DateTime values
            ' sent with their time parts.
            Return DataUtility.ExecuteReader("qryMMSMXShift_ListByEntityDates", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_ListOpenShiftsForDay_Reader(
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal cashier As Object,
            ByVal useBusinessDayLogic As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' useBusinessDayLogic is sent as Bit and only passed on, so how it changes the list is
            ' decided by the procedure. cashier follows the same Nothing-versus-DBNull rule as the
            ' count method above.
            Return DataUtility.ExecuteReader("qryMMSMXShift_ListOpenShiftsForDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@cashier", cashier),
                New SqlParameter("@useBusinessDayLogic", useBusinessDayLogic)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_ListOpenShiftsForDayByCashDeposit_Reader(
            ByVal entityID As Long,
            ByVal openDate As DateTime,
            ByVal closeDate As DateTime,
            ByVal cashier As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same inputs as qryMMSMXShift_ListOpenShiftsForDay_Reader but without
            ' useBusinessDayLogic. The reader is left unclosed for the caller.
            Return DataUtility.ExecuteReader("qryMMSMXShift_ListOpenShiftsForDayByCashDeposit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@openDate", openDate),
                New SqlParameter("@closeDate", closeDate),
                New SqlParameter("@cashier", cashier)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_UpdateCloseToEndOfDay(
            ByVal entityID As Object,
            ByVal mxDayID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' entityID and mxDayID are both Object here, unlike the Long entity IDs elsewhere.
            ' Their SQL types therefore depend on what the caller passes, and Nothing counts as
            ' not supplied.
            Return DataUtility.ExecuteNonQuery("qryMMSMXShift_UpdateCloseToEndOfDay", {New SqlParameter("@entityID", entityID), New SqlParameter("@mxDayID", mxDayID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXShift_UpdateShiftClose(
            ByVal mXShiftID As Long,
            ByVal shiftClose As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' mXShiftID takes the kind of ID the insert and close methods return through
            ' mxShiftId. shiftClose is sent with its full time part.
            Return DataUtility.ExecuteNonQuery("qryMMSMXShift_UpdateShiftClose", {New SqlParameter("@mXShiftID", mXShiftID), New SqlParameter("@shiftClose", shiftClose)}, Nothing, transaction)
        End Function
    End Class

End Namespace
