Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups the float-count, float-count settings and float-movement procedures. Each function
    ''' maps its arguments to same-named parameters and forwards the optional transaction to
    ''' DataUtility. Readers go back to the caller to consume and dispose, and every other call
    ''' returns ExecuteNonQuery's Integer.
    ''' </summary>
    Public Module BankingFloatCountData

        ''' <summary>
        ''' The authorisation time comes from the caller's Date value and goes as DateTime. Both
        ''' approver names go as NVarChar.
        ''' </summary>
        Public Function qryRENVATECBankingFloatCount_Authorise(
            ByVal comments As String,
            ByVal authorisedBy1 As String,
            ByVal authorisedBy2 As String,
            ByVal floatcountID As Long,
            ByVal authorisedTime As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Authorise", {
                New SqlParameter("@comments", comments),
                New SqlParameter("@authorisedBy1", authorisedBy1),
                New SqlParameter("@authorisedBy2", authorisedBy2),
                New SqlParameter("@floatcountID", floatcountID),
                New SqlParameter("@authorisedTime", authorisedTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' authorised is ByRef, and its incoming value only seeds the parameter. The procedure's
        ''' output value replaces it after the call. The function's return value is
        ''' ExecuteNonQuery's result, not the authorised flag.
        ''' </summary>
        Public Function qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised(
            ByVal floatCountID As Long,
            ByRef authorised As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Building the parameter from an Integer variable makes SqlParameter infer
            ' SqlDbType.Int, which gives the output parameter its type. Direction must be Output
            ' so that the value set by the procedure is copied back into
            ' authorisedParameter.Value.
            Dim authorisedParameter As New SqlParameter("@authorised", authorised) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_CheckIfFloatCountAuthorised", {New SqlParameter("@floatCountID", floatCountID), authorisedParameter}, Nothing, transaction)
            ' This line must run after ExecuteNonQuery, because output values are filled in only
            ' once the command has executed. A NULL output becomes Nothing, which is 0 for an
            ' Integer. So an output of 1 gives authorised = 1, while both NULL and a real 0 give
            ' authorised = 0.
            authorised = If(IsDBNull(authorisedParameter.Value), Nothing, authorisedParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Every argument is Object so a caller can send DBNull.Value for any column it leaves
        ''' empty. Passing Nothing instead leaves the parameter without a value, which SqlClient
        ''' reports as not supplied. Each parameter's SQL type follows the runtime type of the value
        ''' passed: a Decimal goes as Decimal and a Double as Float. floatCountID is sent as an
        ''' ordinary input like the rest.
        ''' </summary>
        Public Function qryRENVATECBankingFloatCount_Insert(
            ByVal entityID As Object,
            ByVal floatDate As Object,
            ByVal timeStamp As Object,
            ByVal float As Object,
            ByVal total As Object,
            ByVal variance As Object,
            ByVal floatCountRefID As Object,
            ByVal topSafe As Object,
            ByVal topSafeCountRefID As Object,
            ByVal bottomSafe As Object,
            ByVal bottomSafeCountRefID As Object,
            ByVal skims As Object,
            ByVal finalDrop As Object,
            ByVal comments As Object,
            ByVal pettyCash As Object,
            ByVal pettyCashAuthorisedBy As Object,
            ByVal authorisedBy1 As Object,
            ByVal authorisedBy2 As Object,
            ByVal authorised As Object,
            ByVal bankingTypeID As Object,
            ByVal floatCountID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@floatDate", floatDate),
                New SqlParameter("@timeStamp", timeStamp),
                New SqlParameter("@float", float),
                New SqlParameter("@total", total),
                New SqlParameter("@variance", variance),
                New SqlParameter("@floatCountRefID", floatCountRefID),
                New SqlParameter("@topSafe", topSafe),
                New SqlParameter("@topSafeCountRefID", topSafeCountRefID),
                New SqlParameter("@bottomSafe", bottomSafe),
                New SqlParameter("@bottomSafeCountRefID", bottomSafeCountRefID),
                New SqlParameter("@skims", skims),
                New SqlParameter("@finalDrop", finalDrop),
                New SqlParameter("@comments", comments),
                New SqlParameter("@pettyCash", pettyCash),
                New SqlParameter("@pettyCashAuthorisedBy", pettyCashAuthorisedBy),
                New SqlParameter("@authorisedBy1", authorisedBy1),
                New SqlParameter("@authorisedBy2", authorisedBy2),
                New SqlParameter("@authorised", authorised),
                New SqlParameter("@bankingTypeID", bankingTypeID),
                New SqlParameter("@floatCountID", floatCountID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The entity, date and banking type are sent together with the create flag as a Bit. The
        ''' caller owns the returned reader and disposes it when finished.
        ''' </summary>
        Public Function qryRENVATECBankingFloatCount_Select_Reader(
            ByVal entityID As Long,
            ByVal selectedDate As Date,
            ByVal bankingTypeID As Integer,
            ByVal create As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingFloatCount_Select", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@selectedDate", selectedDate),
                New SqlParameter("@bankingTypeID", bankingTypeID),
                New SqlParameter("@create", create)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The amounts are Double here, so SqlParameter sends them as Float, not the Decimal used
        ''' by the eftpos reconciliation calls. For example, 12.5 goes as Float 12.5. pettyCash is
        ''' Object, so it alone can be DBNull.Value, while the other amounts must be numbers.
        ''' </summary>
        Public Function qryRENVATECBankingFloatCount_Update(
            ByVal floatCountRefID As Long,
            ByVal amountToCompare As Double,
            ByVal total As Double,
            ByVal variance As Double,
            ByVal topSafe As Double,
            ByVal bottomSafe As Double,
            ByVal topSafeCountRefID As Long,
            ByVal bottomSafeCountRefID As Long,
            ByVal pettyCash As Object,
            ByVal floatcountID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Parameters are listed in the same order as the signature. Because they are matched
            ' by name, the order does not affect binding.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingFloatCount_Update", {
                New SqlParameter("@floatCountRefID", floatCountRefID),
                New SqlParameter("@amountToCompare", amountToCompare),
                New SqlParameter("@total", total),
                New SqlParameter("@variance", variance),
                New SqlParameter("@topSafe", topSafe),
                New SqlParameter("@bottomSafe", bottomSafe),
                New SqlParameter("@topSafeCountRefID", topSafeCountRefID),
                New SqlParameter("@bottomSafeCountRefID", bottomSafeCountRefID),
                New SqlParameter("@pettyCash", pettyCash),
                New SqlParameter("@floatcountID", floatcountID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Delete and insert take the same pair of keys: the settings ID as Int and the entity ID
        ''' as BigInt. One link between a setting and an entity is therefore addressed by both keys
        ''' together.
        ''' </summary>
        Public Function qryRENVATECEntityFloatCountSettings_DeleteEntityFloatCountSetting(
            ByVal floatCountSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityFloatCountSettings_DeleteEntityFloatCountSetting", {
                New SqlParameter("@floatCountSettingsID", floatCountSettingsID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Calling this twice with the same pair simply sends the same two values twice. Whether
        ''' duplicates are allowed is left to the procedure.
        ''' </summary>
        Public Function qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting(
            ByVal floatCountSettingsID As Integer,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityFloatCountSettings_InsertEntityFloatCountSetting", {
                New SqlParameter("@floatCountSettingsID", floatCountSettingsID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The description is sent as NVarChar. A Nothing description leaves the parameter without
        ''' a value, so it fails as not supplied rather than matching NULL.
        ''' </summary>
        Public Function qryRENVATECFloatCountSettings_GetByDescription_Reader(
            ByVal floatCountDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_GetByDescription", {New SqlParameter("@floatCountDescription", floatCountDescription)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The settings ID goes as Int, matching the Integer key used by the entity-setting insert
        ''' and delete calls.
        ''' </summary>
        Public Function qryRENVATECFloatCountSettings_GetByID_Reader(
            ByVal floatCountSettingsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_GetByID", {New SqlParameter("@floatCountSettingsID", floatCountSettingsID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECFloatCountSettings_ListByEntityID_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatCountSettings_ListByEntityID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sixteen values are forwarded. The IDs typed Long go as BigInt, floatMovementTypeID as
        ''' Int, the amounts as Decimal, witnessName as NVarChar and the two flags as Bit.
        ''' tradingDay and tradingDay2 are separate DateTime values that the caller fills in
        ''' independently.
        ''' </summary>
        Public Function qryRENVATECFloatMovement_Add(
            ByVal entityID As Long,
            ByVal storeTime As DateTime,
            ByVal tradingDay As DateTime,
            ByVal floatMovementTypeID As Integer,
            ByVal adjustmentAmount As Decimal,
            ByVal expectedAmount As Decimal,
            ByVal runningTotal As Decimal,
            ByVal managerID As Long,
            ByVal teamMemberID As Long,
            ByVal witnessName As String,
            ByVal variance As Decimal,
            ByVal referenceID As Long,
            ByVal legacyFloatCountOnly As Boolean,
            ByVal isDataAssuranceAdjustment As Boolean,
            ByVal dataAdjustmentAmount As Decimal,
            ByVal tradingDay2 As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECFloatMovement_Add", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@storeTime", storeTime),
                New SqlParameter("@tradingDay", tradingDay),
                New SqlParameter("@floatMovementTypeID", floatMovementTypeID),
                New SqlParameter("@adjustmentAmount", adjustmentAmount),
                New SqlParameter("@expectedAmount", expectedAmount),
                New SqlParameter("@runningTotal", runningTotal),
                New SqlParameter("@managerID", managerID),
                New SqlParameter("@teamMemberID", teamMemberID),
                New SqlParameter("@witnessName", witnessName),
                New SqlParameter("@variance", variance),
                New SqlParameter("@referenceID", referenceID),
                New SqlParameter("@legacyFloatCountOnly", legacyFloatCountOnly),
                New SqlParameter("@isDataAssuranceAdjustment", isDataAssuranceAdjustment),
                New SqlParameter("@dataAdjustmentAmount", dataAdjustmentAmount),
                New SqlParameter("@tradingDay2", tradingDay2)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' floatMovementTypeID is Short here, so it goes as SmallInt, while
        ''' qryRENVATECFloatMovement_Add sends the same name as Int. For example, 40000 fits the Add
        ''' signature but cannot be passed to this list. Both range bounds go as DateTime.
        ''' </summary>
        Public Function qryRENVATECFloatMovement_ListByEntityDateRangeType_Reader(
            ByVal entityID As Long,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            ByVal floatMovementTypeID As Short,
            ByVal includeDeleted As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovement_ListByEntityDateRangeType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@floatMovementTypeID", floatMovementTypeID),
                New SqlParameter("@includeDeleted", includeDeleted)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Uses the same filter as the range version but keys on a single calendarDay. It is sent
        ''' as DateTime, including any time part the caller leaves on the Date.
        ''' </summary>
        Public Function qryRENVATECFloatMovement_ListByEntityDateType_Reader(
            ByVal entityID As Long,
            ByVal calendarDay As Date,
            ByVal floatMovementTypeID As Short,
            ByVal includeDeleted As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECFloatMovement_ListByEntityDateType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@floatMovementTypeID", floatMovementTypeID),
                New SqlParameter("@includeDeleted", includeDeleted)}, Nothing, transaction)
        End Function
    End Module

End Namespace
