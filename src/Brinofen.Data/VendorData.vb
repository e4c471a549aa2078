Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the vendor, vendor-entity standard order, vendor template and vendor item rule
    ''' queries. Each function builds named SqlParameters from its arguments and hands one query
    ''' name to a DataUtility helper chosen by result shape: ExecuteScalar with CInt, CLng or CDec,
    ''' ExecuteReader for an IDataReader, ExecuteDataSet for a filled DataSet, or ExecuteNonQuery
    ''' for an Integer. The module keeps no fields, so calls share nothing except an optional
    ''' SqlTransaction that a caller may pass to several of them to run them as one unit.
    ''' qryMMSVendor_InsertNew returns the new vendor ID through a ByRef argument, which callers can
    ''' then pass to the vendorID parameters elsewhere.
    ''' </summary>
    Public Module VendorData

        Public Function qryMMSVendor_CountByVendorCode_Scalar(
            ByVal internalVendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns an empty result (Nothing) into 0, but a DBNull scalar makes it throw
            ' InvalidCastException, so a count that comes back as NULL surfaces as an exception
            ' rather than as zero.
            Return CInt(DataUtility.ExecuteScalar("qryMMSVendor_CountByVendorCode", {New SqlParameter("@internalVendorCode", internalVendorCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Fills a DataSet from qryMMSVendor_GetByName. The same query also backs
        ''' qryMMSVendor_GetByName_Reader, so a change to its parameter list must be made in both.
        ''' tableName, connection, transaction and timeout pass through to
        ''' DataUtility.ExecuteDataSet unchanged.
        ''' </summary>
        Public Function qryMMSVendor_GetByName(
            ByVal vendorName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendor_GetByName", {New SqlParameter("@vendorName", vendorName)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSVendor_GetByName_Reader(
            ByVal vendorName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller owns the returned reader and should dispose it once read. As in every
            ' reader function of this module, the argument before the transaction is passed as
            ' Nothing.
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByName", {New SqlParameter("@vendorName", vendorName)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByTheirCustomerCode_Reader(
            ByVal theirCustomerCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed on a theirCustomerCode string that is sent with no trimming or case change, so
            ' any matching rules live in the query.
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByTheirCustomerCode", {New SqlParameter("@theirCustomerCode", theirCustomerCode)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByVendorCode_Reader(
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByVendorCode", {New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByVendorID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendor_GetByVendorID", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSVendor_GetByVendorID_Reader(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByVendorID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByVendorNumber_Reader(
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByVendorNumber", {New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByVendorType_Reader(
            ByVal type As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The argument named type is a String, so the vendor type is sent as text, not as a
            ' number.
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByVendorType", {New SqlParameter("@type", type)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetByZoneId_Reader(
            ByVal zoneId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' zoneId is an Integer. In VB an Integer widens to Object but only narrows to
            ' SqlDbType, so the (name, value) SqlParameter constructor is chosen and the zone
            ' number is sent as an Int value rather than being read as a type code.
            Return DataUtility.ExecuteReader("qryMMSVendor_GetByZoneId", {New SqlParameter("@zoneId", zoneId)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_GetOnceOff_Scalar(Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' No inputs are needed, so an empty SqlParameter array is passed instead of Nothing.
            ' CLng returns 0 when the query yields no row (a Nothing scalar) and throws
            ' InvalidCastException on DBNull.
            Return CLng(DataUtility.ExecuteScalar("qryMMSVendor_GetOnceOff", New SqlParameter() {}, Nothing, transaction))
        End Function

        Public Function qryMMSVendor_GetSplits_Reader(ByVal entityID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Keyed on one entity; entityID is a Long and goes as BigInt.
            Return DataUtility.ExecuteReader("qryMMSVendor_GetSplits", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_Insert_Scalar(
            ByVal vendorName As String,
            ByVal currentDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Decimal
            ' CDec converts the single scalar that the insert query returns, so an integer or
            ' decimal SQL number of any width fits within Decimal's range, while a DBNull scalar
            ' throws. Callers needing a Long must convert again; for example, CLng(1234D) gives
            ' 1234.
            Return CDec(DataUtility.ExecuteScalar("qryMMSVendor_Insert", {New SqlParameter("@vendorName", vendorName), New SqlParameter("@currentDate", currentDate)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Inserts a vendor with contact name, phone, local flag and time. The new ID comes back
        ''' through the ByRef vendorID, which is written only after ExecuteNonQuery has run and
        ''' filled the output parameter.
        ''' </summary>
        Public Function qryMMSVendor_InsertNew(
            ByVal vendorName As String,
            ByVal contactName As String,
            ByVal contactPhone As String,
            ByVal localVendor As Boolean,
            ByVal localDateTime As DateTime,
            ByRef vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Declared with an explicit BigInt type and no initial value because only the query
            ' supplies it. Direction Output makes SqlClient write the value back once the command
            ' completes.
            Dim vendorIDParameter As New SqlParameter("@vendorID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSVendor_InsertNew", {
                New SqlParameter("@vendorName", vendorName),
                New SqlParameter("@contactName", contactName),
                New SqlParameter("@contactPhone", contactPhone),
                New SqlParameter("@localVendor", localVendor),
                New SqlParameter("@localDateTime", localDateTime),
                vendorIDParameter}, Nothing, transaction, timeout)
            ' A NULL output leaves vendorID as the caller passed it. If the caller starts with
            ' vendorID = 0 and the output is NULL, vendorID still shows 0; a returned 57 sets it
            ' to 57. The Integer returned is the ExecuteNonQuery result, not the ID.
            If Not IsDBNull(vendorIDParameter.Value) Then vendorID = CLng(vendorIDParameter.Value)
            Return result
        End Function

        Public Function qryMMSVendor_InsertOnceOff(
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Has no data inputs: an empty parameter array is sent, and only the transaction and
            ' timeout are forwarded.
            Return DataUtility.ExecuteNonQuery("qryMMSVendor_InsertOnceOff", New SqlParameter() {}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSVendor_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Sends no parameters, so any filtering lies in qryMMSVendor_ListAll itself.
            Return DataUtility.ExecuteReader("qryMMSVendor_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This function and the next have identical signatures but run distinct queries,
        ''' qryMMSVendor_ListAllForList and qryMMSVendor_ListAllVendorsForList. The query name is
        ''' the only difference between them.
        ''' </summary>
        Public Function qryMMSVendor_ListAllForList(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendor_ListAllForList", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSVendor_ListAllVendorsForList(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendor_ListAllVendorsForList", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSVendor_ListAllWithCalendar_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_ListAllWithCalendar", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_ListByLocalVendor_Reader(
            ByVal localVendor As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The Boolean localVendor is sent as a Bit parameter.
            Return DataUtility.ExecuteReader("qryMMSVendor_ListByLocalVendor", {New SqlParameter("@localVendor", localVendor)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_ListByVendorZoneId_Reader(
            ByVal vendorZoneId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_ListByVendorZoneId", {New SqlParameter("@vendorZoneId", vendorZoneId)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_ListByZoneID_Reader(
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_ListByZoneID", {New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' getLocalVendor is a Byte, so it is sent as TinyInt, unlike the Boolean localVendor of
        ''' qryMMSVendor_ListByLocalVendor_Reader, which goes as Bit. The user-keyed function below
        ''' sends it the same way.
        ''' </summary>
        Public Function qryMMSVendor_ListVendorByEntityId_Reader(
            ByVal entityID As Long,
            ByVal getLocalVendor As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_ListVendorByEntityId", {New SqlParameter("@entityID", entityID), New SqlParameter("@getLocalVendor", getLocalVendor)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendor_ListVendorByUserId_Reader(
            ByVal userID As Long,
            ByVal getLocalVendor As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendor_ListVendorByUserId", {New SqlParameter("@userID", userID), New SqlParameter("@getLocalVendor", getLocalVendor)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes one imported vendor from ten strings, each sent as a string-typed parameter under
        ''' a name matching its argument. SqlClient binds by name, so the order in the array does
        ''' not matter, but every name must exist in the query.
        ''' </summary>
        Public Function qryMMSVendor_SaveFromImport(
            ByVal vendorCode As String, ByVal vendorName As String, ByVal phoneNumber As String, ByVal faxNumber As String, ByVal contactName As String,
            ByVal ordersEmail As String, ByVal relationship As String, ByVal vendorType As String, ByVal rating As String, ByVal vendorNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendor_SaveFromImport", {
                New SqlParameter("@vendorCode", vendorCode), New SqlParameter("@vendorName", vendorName), New SqlParameter("@phoneNumber", phoneNumber),
                New SqlParameter("@faxNumber", faxNumber), New SqlParameter("@contactName", contactName), New SqlParameter("@ordersEmail", ordersEmail),
                New SqlParameter("@relationship", relationship), New SqlParameter("@vendorType", vendorType), New SqlParameter("@rating", rating),
                New SqlParameter("@vendorNumber", vendorNumber)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntity_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Reader keyed by a Long entityID, sent as BigInt.
            Return DataUtility.ExecuteReader("qryMMSVendorEntity_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_GetForEntityByZone_Scalar(
            ByVal vendorEntityStandardOrderID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' Sends both a standard order ID and an entity ID and returns the scalar as Long. No
            ' row gives 0 through CLng(Nothing), while a DBNull scalar throws
            ' InvalidCastException.
            Return CLng(DataUtility.ExecuteScalar("qryMMSVendorEntityStandardOrder_GetForEntityByZone", {
                New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction))
        End Function

        Public Function qryMMSVendorEntityStandardOrder_Insert_Scalar(
            ByVal entityID As Long,
            ByVal vendorID As Long,
            ByVal standardOrder As Integer,
            ByVal orderClassID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Decimal
            ' Returns the scalar through CDec, like qryMMSVendor_Insert_Scalar. standardOrder is
            ' an Integer sent as Int, while the three IDs go as BigInt.
            Return CDec(DataUtility.ExecuteScalar("qryMMSVendorEntityStandardOrder_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@standardOrder", standardOrder),
                New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction))
        End Function

        Public Function qryMMSVendorEntityStandardOrder_ListByID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrder_ListByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This reader and the next filter by vendor plus either entity (a Long, sent as BigInt) or
        ''' zone (an Integer, sent as Int), so their parameter types differ accordingly.
        ''' </summary>
        Public Function qryMMSVendorEntityStandardOrder_ListByVendorIDEntityID_Reader(
            ByVal vendorID As Long,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrder_ListByVendorIDEntityID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_ListByVendorIDZoneID_Reader(
            ByVal vendorID As Long,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrder_ListByVendorIDZoneID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_ListMissingStores_Reader(
            ByVal vendorEntityStandardOrderID As Long,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Pairs a Long standard order ID with an Integer zoneID; the rows come back as a
            ' reader that the caller must dispose.
            Return DataUtility.ExecuteReader("qryMMSVendorEntityStandardOrder_ListMissingStores", {
                New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        Public Function qryMMSVendorEntityStandardOrder_Update(
            ByVal vendorEntityStandardOrderID As Long,
            ByVal standardOrder As Integer,
            ByVal orderClassID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends only the standard order ID, number and class, with no entity or vendor, and
            ' passes the timeout through; the Integer comes straight from ExecuteNonQuery.
            Return DataUtility.ExecuteNonQuery("qryMMSVendorEntityStandardOrder_Update", {
                New SqlParameter("@vendorEntityStandardOrderID", vendorEntityStandardOrderID),
                New SqlParameter("@standardOrder", standardOrder),
                New SqlParameter("@orderClassID", orderClassID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSVendorTemplate_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorTemplate_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Function qryRENVATECVendorItemEntityRule_Insert(
            ByVal vendorID As Long,
            ByVal vendorItemCode As String,
            ByVal entityID As Long,
            ByVal excluded As Boolean,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends vendor ID, item code, entity ID, the excluded flag as Bit, and a start and end
            ' Date as DateTime values.
            Return DataUtility.ExecuteNonQuery("qryRENVATECVendorItemEntityRule_Insert", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorItemCode", vendorItemCode),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@excluded", excluded),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction, timeout)
        End Function

        Public Function qryRENVATECVendorItemZoneRule_Insert(
            ByVal vendorID As Long,
            ByVal vendorItemCode As String,
            ByVal zoneID As Long,
            ByVal excluded As Boolean,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Mirrors the entity-rule insert, but zoneID is a Long here, so it is sent as BigInt,
            ' whereas the zone readers above take an Integer zoneID sent as Int.
            Return DataUtility.ExecuteNonQuery("qryRENVATECVendorItemZoneRule_Insert", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorItemCode", vendorItemCode),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@excluded", excluded),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
