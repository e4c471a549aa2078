Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over form definitions, per-entity-and-date form data and per-item form data.
    ''' The write and delete calls also forward a timeout to DataUtility, while none of the read
    ''' calls (readers or scalars) do.
    ''' </summary>
    Public Class FormsData

        Public Shared Function qryMMSEntityDateFormInstance_Get_Reader(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal formID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A Long entityID infers BigInt, a Date startDate infers DateTime and an Integer
            ' formID infers Int. The caller reads and closes the returned reader.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormInstance_Get", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@formID", formID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormInstance_GetLatest_Reader(
            ByVal entityID As Long,
            ByVal formID As Integer,
            ByVal version As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Unlike qryMMSEntityDateFormInstance_Get_Reader, this call takes a version and no
            ' date. The row treated as latest is therefore chosen inside the procedure from
            ' entityID, formID and version alone.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormInstance_GetLatest", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@formID", formID),
                New SqlParameter("@version", version)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormInstance_InsertUpdate(
            ByVal entityID As Object,
            ByVal formDate As DateTime,
            ByVal formID As Object,
            ByVal version As Object,
            ByVal contents As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' formDate is a DateTime value type, so it cannot be Nothing or DBNull here, while the
            ' other four fields are Object. timeout goes to DataUtility as the fifth argument, and
            ' the default 0 is what is sent when the caller leaves it out.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityDateFormInstance_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@formDate", formDate),
                New SqlParameter("@formID", formID),
                New SqlParameter("@version", version),
                New SqlParameter("@contents", contents)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityDateFormScalarData_GetByKeys_Reader(
            ByVal entityID As Long,
            ByVal dateKey As DateTime,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The three keys identify one scalar-data lookup. extraKey as a String infers
            ' NVarChar, and a Nothing extraKey leaves that parameter's Value as Nothing.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormScalarData_GetByKeys", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateKey", dateKey),
                New SqlParameter("@extraKey", extraKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormScalarData_GetByKeysRange_Reader(
            ByVal entityID As Long,
            ByVal startDateKey As DateTime,
            ByVal endDateKey As DateTime,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The start and end date keys are sent as separate DateTime parameters. Whether the
            ' ends of the range are inclusive is decided by the procedure, since no filtering
            ' happens here.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormScalarData_GetByKeysRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDateKey", startDateKey),
                New SqlParameter("@endDateKey", endDateKey),
                New SqlParameter("@extraKey", extraKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormScalarData_InsertUpdate(
            ByVal entityID As Object,
            ByVal dateKey As Object,
            ByVal extraKey As Object,
            ByVal stringValue As Object,
            ByVal floatValue As Object,
            ByVal integerValue As Object,
            ByVal moneyValue As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' All four value slots are sent on every call, each as Object, so a caller filling one
            ' still supplies the other three. For example, a Decimal passed as moneyValue infers
            ' Decimal and a Double passed as floatValue infers Float.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityDateFormScalarData_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateKey", dateKey),
                New SqlParameter("@extraKey", extraKey),
                New SqlParameter("@stringValue", stringValue),
                New SqlParameter("@floatValue", floatValue),
                New SqlParameter("@integerValue", integerValue),
                New SqlParameter("@moneyValue", moneyValue)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityDateFormStructuredData_DeleteByKeys(
            ByVal entityId As Long,
            ByVal dateKey As Date,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Takes the same three keys that qryMMSEntityDateFormStructuredData_GetByKeys_Reader
            ' reads by, with dateKey as a non-nullable Date. It forwards timeout like the other
            ' writes.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityDateFormStructuredData_DeleteByKeys", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@dateKey", dateKey),
                New SqlParameter("@extraKey", extraKey)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityDateFormStructuredData_GetByKeys_Reader(
            ByVal entityID As Long,
            ByVal dateKey As DateTime,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Uses the same three parameter names as the scalar-data GetByKeys call but a
            ' different procedure, so the scalar and structured stores are queried independently.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormStructuredData_GetByKeys", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateKey", dateKey),
                New SqlParameter("@extraKey", extraKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormStructuredData_GetByKeysRange_Reader(
            ByVal entityID As Long,
            ByVal startDateKey As DateTime,
            ByVal endDateKey As DateTime,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Range counterpart of the structured-data GetByKeys call, sending both date bounds as
            ' DateTime.
            Return DataUtility.ExecuteReader("qryMMSEntityDateFormStructuredData_GetByKeysRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDateKey", startDateKey),
                New SqlParameter("@endDateKey", endDateKey),
                New SqlParameter("@extraKey", extraKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityDateFormStructuredData_GetDateOfLastSavedRecord_Scalar(
            ByVal entityID As Long,
            ByVal key As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As DateTime
            ' CDate converts the returned object. Nothing yields the default Date (midnight on 1
            ' January of year 1), DBNull.Value raises InvalidCastException, and a String is parsed
            ' under the current culture. The key parameter here is named @key, not @extraKey as in
            ' the other structured-data calls.
            Return CDate(DataUtility.ExecuteScalar("qryMMSEntityDateFormStructuredData_GetDateOfLastSavedRecord", {New SqlParameter("@entityID", entityID), New SqlParameter("@key", key)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSEntityDateFormStructuredData_InsertUpdate(
            ByVal entityID As Object,
            ByVal dateKey As Object,
            ByVal extraKey As Object,
            ByVal contents As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' contents is Object, so its SqlDbType follows the runtime value. A String infers
            ' NVarChar and a Byte() infers VarBinary.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityDateFormStructuredData_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateKey", dateKey),
                New SqlParameter("@extraKey", extraKey),
                New SqlParameter("@contents", contents)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSForm_Delete(
            ByVal formID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' formID is Object here, though qryMMSForm_Get_Reader takes an Integer. A boxed
            ' Integer still infers Int.
            Return DataUtility.ExecuteNonQuery("qryMMSForm_Delete", {New SqlParameter("@formID", formID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSForm_Get_Reader(ByVal formID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSForm_Get", {New SqlParameter("@formID", formID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSForm_GetIdByName_Scalar(ByVal name As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns the returned object into the form ID. Nothing gives 0 and DBNull.Value
            ' throws InvalidCastException, so a name with no match surfaces as one of those,
            ' depending on what the procedure returns.
            Return CInt(DataUtility.ExecuteScalar("qryMMSForm_GetIdByName", {New SqlParameter("@name", name)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSForm_Insert(
            ByVal name As Object,
            ByVal version As Object,
            ByVal contents As Object,
            ByVal zoomFactor As Object,
            ByVal formID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' formID is last and sent as a plain input parameter alongside name, version, contents
            ' and zoomFactor, all typed Object. Update takes the same five values with formID
            ' first.
            Return DataUtility.ExecuteNonQuery("qryMMSForm_Insert", {
                New SqlParameter("@name", name),
                New SqlParameter("@version", version),
                New SqlParameter("@contents", contents),
                New SqlParameter("@zoomFactor", zoomFactor),
                New SqlParameter("@formID", formID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSForm_Update(
            ByVal formID As Object,
            ByVal name As Object,
            ByVal version As Object,
            ByVal contents As Object,
            ByVal zoomFactor As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSForm_Update", {
                New SqlParameter("@formID", formID),
                New SqlParameter("@name", name),
                New SqlParameter("@version", version),
                New SqlParameter("@contents", contents),
                New SqlParameter("@zoomFactor", zoomFactor)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSForms_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty SqlParameter array is passed rather than Nothing, so DataUtility receives
            ' zero parameters in the same array shape as every other call.
            Return DataUtility.ExecuteReader("qryMMSForms_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSItemFormInstance_Get_Reader(
            ByVal itemID As Long,
            ByVal formID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Item forms are keyed by item and form only, with no date, unlike the entity-date
            ' instances above.
            Return DataUtility.ExecuteReader("qryMMSItemFormInstance_Get", {New SqlParameter("@itemID", itemID), New SqlParameter("@formID", formID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSItemFormInstance_InsertUpdate(
            ByVal itemID As Object,
            ByVal formID As Object,
            ByVal version As Object,
            ByVal contents As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Same shape as the entity-date InsertUpdate without the date, and with every field,
            ' itemID included, typed as Object.
            Return DataUtility.ExecuteNonQuery("qryMMSItemFormInstance_InsertUpdate", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@formID", formID),
                New SqlParameter("@version", version),
                New SqlParameter("@contents", contents)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSItemFormStructuredData_Get_Reader(
            ByVal itemID As Long,
            ByVal extraKey As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed by item and extraKey only; the Long itemID infers BigInt.
            Return DataUtility.ExecuteReader("qryMMSItemFormStructuredData_Get", {New SqlParameter("@itemID", itemID), New SqlParameter("@extraKey", extraKey)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSItemFormStructuredData_InsertUpdate(
            ByVal itemID As Object,
            ByVal extraKey As Object,
            ByVal contents As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends one contents value for an item and extraKey pair, forwarding timeout as the
            ' other writes do.
            Return DataUtility.ExecuteNonQuery("qryMMSItemFormStructuredData_InsertUpdate", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@extraKey", extraKey),
                New SqlParameter("@contents", contents)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
