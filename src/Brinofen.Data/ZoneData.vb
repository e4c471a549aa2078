Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each Shared member runs the single stored procedure named after it through DataUtility and
    ''' returns that call's result: an open IDataReader whose disposal is left to the caller, a
    ''' filled DataSet, a scalar converted to Boolean or Integer, or the integer from
    ''' ExecuteNonQuery. Methods that declare a timeout forward it as the last argument, and the
    ''' others call DataUtility without one. Every member forwards its optional transaction, so
    ''' calls can share the caller's transaction.
    ''' </summary>
    Public Class ZoneData

        Public Shared Function qryMMSEntityZone_CheckEntityInZone_Scalar(
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            ' CBool maps a numeric 0 to False and any other number to True. A Nothing result, as
            ' when the procedure returns no rows, becomes False, whereas a DBNull in the first
            ' column throws InvalidCastException.
            Return CBool(DataUtility.ExecuteScalar("qryMMSEntityZone_CheckEntityInZone", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' zoneID is a Long here, so SqlClient infers a bigint parameter, while
        ''' qryMMSEntityZone_Insert takes an Integer and sends int. The server converts either one
        ''' to the procedure's declared type.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_Delete(
            ByVal entityID As Long,
            ByVal zoneID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout is passed through exactly as given, including the default 0, and is not
            ' interpreted here.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityZone_Delete", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes by zone type name instead of by zone id. A Nothing zoneType leaves the parameter
        ''' Value unset, which SqlClient treats as not supplied rather than as SQL NULL. The
        ''' procedure then falls back on its own default, or fails if it has none.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_DeleteByType(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityZone_DeleteByType", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Only the entity id is sent. Which zones count as location zones is decided inside the
        ''' procedure, and the rows arrive on an open reader the caller must dispose.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_GetAllLocationZonesForEntity_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_GetAllLocationZonesForEntity", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same single-parameter shape as qryMMSEntityZone_GetAllLocationZonesForEntity_Reader, but
        ''' it runs its own procedure.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_GetAllZonesForEntity_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_GetAllZonesForEntity", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of qryMMSEntityZone_GetByEntityIDZoneType_Reader, running the same
        ''' procedure. tableName (default "table0"), connection, transaction and timeout are all
        ''' forwarded to ExecuteDataSet, and the reader form has none of these options except the
        ''' transaction.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_GetByEntityIDZoneType(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityZone_GetByEntityIDZoneType", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same procedure and parameters as the DataSet form, but the rows stay on an open reader
        ''' that the caller must read and dispose.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_GetByEntityIDZoneType_Reader(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_GetByEntityIDZoneType", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityZone_GetZoneIDsByEntityIDListZoneType_Reader(
            ByVal splitIds As Object,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_GetZoneIDsByEntityIDListZoneType", {New SqlParameter("@splitIds", splitIds), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' zoneId is an Integer here, giving an int parameter. Rows come back on an open reader for
        ''' the caller to dispose.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_GetZoneIfEntityExistsInZoneCategory_Reader(
            ByVal entityId As Long,
            ByVal zoneId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_GetZoneIfEntityExistsInZoneCategory", {New SqlParameter("@entityId", entityId), New SqlParameter("@zoneId", zoneId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' zoneID is an Integer, so ids beyond Integer range cannot reach this insert, even though
        ''' qryMMSEntityZone_InsertUpdate and qryMMSEntityZone_Delete accept a Long. The
        ''' ExecuteNonQuery count is returned as is.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_Insert(
            ByVal entityID As Long,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityZone_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the zone id as bigint. Whether a row is added or changed is decided inside the
        ''' procedure, not here.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_InsertUpdate(
            ByVal entityID As Long,
            ByVal zoneID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityZone_InsertUpdate", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' displayStoresOfAllStatus is sent as a bit and entityTypeID as an int. All four inputs
        ''' are value types, so each is always supplied and the procedure never falls back on a
        ''' parameter default.
        ''' </summary>
        Public Shared Function qryMMSEntityZone_ListEntityByZoneID_Reader(
            ByVal zoneID As Integer,
            ByVal userID As Long,
            ByVal displayStoresOfAllStatus As Boolean,
            ByVal entityTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityZone_ListEntityByZoneID", {
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@displayStoresOfAllStatus", displayStoresOfAllStatus),
                New SqlParameter("@entityTypeID", entityTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same entity id and zone type name as
        ''' qryMMSEntityZone_GetByEntityIDZoneType_Reader, but runs a separate procedure.
        ''' </summary>
        Public Shared Function qryMMSZone_GetByEntityAndZoneType_Reader(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSZone_GetByEntityAndZoneType", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the ExecuteNonQuery count and passes the new zone's id back through newZoneId.
        ''' If the procedure leaves its output NULL, newZoneId becomes 0 rather than keeping the
        ''' caller's value: a caller passing 7 gets 0 back after such a call.
        ''' </summary>
        Public Shared Function qryMMSZone_Insert(
            ByVal newZone As String,
            ByVal zoneType As String,
            ByRef newZoneId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Built from newZoneId's Integer value so that SqlClient infers an int type. Because
            ' the direction is Output, the procedure's assigned value replaces it once
            ' ExecuteNonQuery returns.
            Dim newZoneIdParameter As New SqlParameter("@newZoneId", newZoneId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSZone_Insert", {New SqlParameter("@newZone", newZone), New SqlParameter("@zoneType", zoneType), newZoneIdParameter}, Nothing, transaction, timeout)
            ' This If has a Nothing branch and an Object branch, so its result is Object and is
            ' converted implicitly to Integer on assignment. DBNull gives Nothing, which becomes
            ' 0, and an int output is unboxed unchanged.
            newZoneId = If(IsDBNull(newZoneIdParameter.Value), Nothing, newZoneIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Same output handling as qryMMSZone_Insert, but the zone type is given by its Long id
        ''' instead of by name. value4 is passed through untouched, and a Nothing value4 counts as
        ''' not supplied.
        ''' </summary>
        Public Shared Function qryMMSZone_InsertExistingType(
            ByVal newZone As String,
            ByVal zoneTypeId As Long,
            ByRef newZoneId As Integer,
            ByVal value4 As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Dim newZoneIdParameter As New SqlParameter("@newZoneId", newZoneId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSZone_InsertExistingType", {
                New SqlParameter("@newZone", newZone),
                New SqlParameter("@zoneTypeId", zoneTypeId),
                newZoneIdParameter,
                New SqlParameter("@value4", value4)}, Nothing, transaction, timeout)
            ' DBNull becomes 0 through the same implicit Object-to-Integer conversion used in
            ' qryMMSZone_Insert.
            newZoneId = If(IsDBNull(newZoneIdParameter.Value), Nothing, newZoneIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' CInt turns a Nothing scalar into 0, so an empty result reads the same as a count of 0. A
        ''' DBNull scalar would throw InvalidCastException instead.
        ''' </summary>
        Public Shared Function qryRENVATEC_CheckExist_AutoZoneType_Scalar(
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATEC_CheckExist_AutoZoneType", {New SqlParameter("@zoneType", zoneType)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Creates a zone from its type name, zone text and characteristic value id. All three are
        ''' sent as given, and the ExecuteNonQuery count is returned, not a new id.
        ''' </summary>
        Public Shared Function qryRENVATEC_Create_Zone(
            ByVal zoneType As String,
            ByVal zone As String,
            ByVal characteristicValueId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_Create_Zone", {
                New SqlParameter("@zoneType", zoneType),
                New SqlParameter("@zone", zone),
                New SqlParameter("@characteristicValueId", characteristicValueId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATEC_Create_ZoneType(
            ByVal characteristicId As Integer,
            ByVal zoneType As String,
            ByRef result As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Built from the incoming result value only so that an int type is inferred. The
            ' procedure's output replaces that value.
            Dim resultParameter As New SqlParameter("@result", result) With {.Direction = ParameterDirection.Output}
            Dim returned As Integer = DataUtility.ExecuteNonQuery("qryRENVATEC_Create_ZoneType", {
                New SqlParameter("@characteristicId", characteristicId),
                New SqlParameter("@zoneType", zoneType),
                resultParameter}, Nothing, transaction)
            result = If(IsDBNull(resultParameter.Value), Nothing, resultParameter.Value)
            Return returned
        End Function

        ''' <summary>
        ''' Identifies the zone by its text together with its type name, rather than by a numeric
        ''' id.
        ''' </summary>
        Public Shared Function qryRENVATEC_Delete_ZoneByValue(
            ByVal zone As String,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_Delete_ZoneByValue", {New SqlParameter("@zone", zone), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by characteristicId, the same id that qryRENVATEC_Create_ZoneType takes, rather
        ''' than by a zone type id.
        ''' </summary>
        Public Shared Function qryRENVATEC_Delete_ZoneType(
            ByVal characteristicId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_Delete_ZoneType", {New SqlParameter("@characteristicId", characteristicId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sets the zone type name for a characteristicId and returns the ExecuteNonQuery count.
        ''' </summary>
        Public Shared Function qryRENVATEC_Update_ZoneType(
            ByVal characteristicId As Integer,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_Update_ZoneType", {New SqlParameter("@characteristicId", characteristicId), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the entity id is sent, so the procedure alone decides which of the entity's rows
        ''' are removed.
        ''' </summary>
        Public Shared Function qryRENVATECEntityZone_DeleteAutoZone(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityZone_DeleteAutoZone", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Links the entity through a characteristic value id rather than a zone id.
        ''' </summary>
        Public Shared Function qryRENVATECEntityZone_InsertAutoZone(
            ByVal entityID As Long,
            ByVal characteristicValueID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityZone_InsertAutoZone", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@characteristicValueID", characteristicValueID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Existence comes back as a DataSet rather than a scalar, so callers judge it from the
        ''' rows of the returned table. tableName, connection, transaction and timeout are forwarded
        ''' to ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryRENVATECZone_CheckIfZoneExists(
            ByVal zone As String,
            ByVal zoneTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECZone_CheckIfZoneExists", {New SqlParameter("@zone", zone), New SqlParameter("@zoneTypeID", zoneTypeID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes by zone id alone, with the caller's timeout forwarded.
        ''' </summary>
        Public Shared Function qryRENVATECZone_Delete(
            ByVal zoneId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECZone_Delete", {New SqlParameter("@zoneId", zoneId)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Looks a zone up by its external reference string instead of its numeric id.
        ''' </summary>
        Public Shared Function qryRENVATECZone_GetByExtRefID_Reader(
            ByVal zoneExtRefID As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_GetByExtRefID", {New SqlParameter("@zoneExtRefID", zoneExtRefID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECZone_GetByID_Reader(
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_GetByID", {New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The procedure takes no inputs, so an empty parameter array is passed. All the rows it
        ''' returns arrive on one reader the caller must dispose.
        ''' </summary>
        Public Shared Function qryRENVATECZone_GetZoneTree_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_GetZoneTree", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECZone_InsertExistingType(
            ByVal zone As String,
            ByVal zoneTypeID As Integer,
            ByRef zoneID As Integer,
            ByVal shortName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim zoneIDParameter As New SqlParameter("@zoneID", zoneID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECZone_InsertExistingType", {
                New SqlParameter("@zone", zone),
                New SqlParameter("@zoneTypeID", zoneTypeID),
                zoneIDParameter,
                New SqlParameter("@shortName", shortName)}, Nothing, transaction)
            zoneID = If(IsDBNull(zoneIDParameter.Value), Nothing, zoneIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' No inputs, so an empty parameter array is passed.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of qryRENVATECZone_SelectByZone_Reader. It forwards timeout and connection,
        ''' which the reader form cannot.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZone(
            ByVal zone As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECZone_SelectByZone", {New SqlParameter("@zone", zone)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same procedure as the DataSet form, with the rows returned on an open reader.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZone_Reader(
            ByVal zone As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_SelectByZone", {New SqlParameter("@zone", zone)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Narrows the lookup by both the zone text and the zone type name.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZoneAndType_Reader(
            ByVal zone As String,
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_SelectByZoneAndType", {New SqlParameter("@zone", zone), New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' zoneType is typed Object here but String in qryRENVATECZone_SelectByZoneType_Reader.
        ''' This form therefore also accepts DBNull.Value, which SqlClient sends as SQL NULL, while
        ''' Nothing still counts as not supplied. The SQL type is inferred from the runtime value.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZoneType(
            ByVal zoneType As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECZone_SelectByZoneType", {New SqlParameter("@zoneType", zoneType)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' String-typed reader form of the same procedure.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZoneType_Reader(
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_SelectByZoneType", {New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by the numeric zone type id rather than by the type name.
        ''' </summary>
        Public Shared Function qryRENVATECZone_SelectByZoneTypeID_Reader(
            ByVal zoneTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZone_SelectByZoneTypeID", {New SqlParameter("@zoneTypeID", zoneTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No inputs; the row order comes from the procedure itself.
        ''' </summary>
        Public Shared Function qryRENVATECZoneType_GetAllOrderByID_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZoneType_GetAllOrderByID", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks the zone type up by its name.
        ''' </summary>
        Public Shared Function qryRENVATECZoneType_GetByZoneType_Reader(
            ByVal zoneType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZoneType_GetByZoneType", {New SqlParameter("@zoneType", zoneType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks the zone type up by its numeric id.
        ''' </summary>
        Public Shared Function qryRENVATECZoneType_GetByZoneTypeID_Reader(
            ByVal zoneTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZoneType_GetByZoneTypeID", {New SqlParameter("@zoneTypeId", zoneTypeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other DataSet methods, this one has no timeout parameter. It forwards only
        ''' tableName, connection and transaction, so ExecuteDataSet runs with whatever timeout that
        ''' overload applies.
        ''' </summary>
        Public Shared Function qryRENVATECZoneType_SelectAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECZoneType_SelectAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the same procedure, with no inputs.
        ''' </summary>
        Public Shared Function qryRENVATECZoneType_SelectAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECZoneType_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
