Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups the entity, status, type and zone commands as shared functions with no instance
    ''' state. Each builds its SqlParameter array and calls one DataUtility entry point, chosen by
    ''' the shape of the result: ExecuteDataSet for tables, ExecuteReader for methods ending
    ''' _Reader, ExecuteScalar for methods ending _Scalar, and ExecuteNonQuery for Integer-returning
    ''' writes. The suffix is dropped from the command name, so a DataSet method and its _Reader
    ''' twin run the same command. Only DataSet methods accept a connection; the others pass Nothing
    ''' in that slot and forward just the transaction.
    ''' </summary>
    Public Class EntityData

        Public Shared Function qryMMSEntityStatus_GetByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Same command as qryMMSEntityStatus_GetByEntityID_Reader below, but filled into
            ' tableName of a DataSet instead of returned as a reader.
            Return DataUtility.ExecuteDataSet("qryMMSEntityStatus_GetByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_GetByEntityID_mxPeriod_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the _mxPeriod variant of the status command, not the plain one used by
            ' qryMMSEntityStatus_GetByEntityID_Reader. Nothing fills the connection slot, so only
            ' the optional transaction is forwarded.
            Return DataUtility.ExecuteReader("qryMMSEntityStatus_GetByEntityID_mxPeriod", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_GetByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The returned IDataReader is IDisposable, so callers should dispose it once read, as
            ' with every _Reader method in this class.
            Return DataUtility.ExecuteReader("qryMMSEntityStatus_GetByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_UpdateCurrentFiscalYear(
            ByVal entityID As Long,
            ByVal sFiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Year and period are sent together in one call, unlike
            ' qryMMSEntityStatus_UpdateCurrentPeriod, which sends only the period. sFiscalYear
            ' goes as a String and periodNo as an Integer, inferred as Int.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityStatus_UpdateCurrentFiscalYear", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@sFiscalYear", sFiscalYear),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityStatus_UpdateCurrentPeriod(
            ByVal entityID As Long,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends only the entity and period numbers; no fiscal-year value is part of this call.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityStatus_UpdateCurrentPeriod", {New SqlParameter("@entityID", entityID), New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityType_ListByEntityTypeID(
            ByVal entityTypeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityType_ListByEntityTypeID", {New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityType_ListByLevel(
            ByVal entityTypeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes the same single @entityTypeID Long as qryMMSEntityType_ListByEntityTypeID, and
            ' only the command name differs, so which rows come back is decided by the command.
            Return DataUtility.ExecuteDataSet("qryMMSEntityType_ListByLevel", {New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityZone_GetStoresInSameZoneAsEntityID(
            ByVal entityID As Long,
            ByVal zoneType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The only DataSet method in this class that forwards a timeout. zoneType is a free
            ' String passed straight into @zoneType.
            Return DataUtility.ExecuteDataSet("qryMMSEntityZone_GetStoresInSameZoneAsEntityID", {New SqlParameter("@entityID", entityID), New SqlParameter("@zoneType", zoneType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntity_GetByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_GetByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetByUserIDAtoZ(
            ByVal userID As Long,
            ByVal includeClosed As Boolean,
            ByVal entityTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The three arguments are sent as BigInt, Bit and Int, inferred from Long, Boolean and
            ' Integer. qryMMSEntity_GetByUserIDIncludingOwnerEntities and
            ' qryMMSEntity_GetStoresByUserID_Ungrouped take the identical trio and differ only in
            ' command name.
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetByUserIDAtoZ", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@includeClosed", includeClosed),
                New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetByUserIDIncludingOwnerEntities(
            ByVal userID As Long,
            ByVal includeClosed As Boolean,
            ByVal entityTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetByUserIDIncludingOwnerEntities", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@includeClosed", includeClosed),
                New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetByUserID_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes only the user ID, with no includeClosed or entityTypeID argument, unlike the
            ' DataSet user queries.
            Return DataUtility.ExecuteReader("qryMMSEntity_GetByUserID", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetCultureName_Scalar(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Returns the Object from ExecuteScalar with no conversion, so callers must test and
            ' cast it themselves. Every _Scalar method here does the same.
            Return DataUtility.ExecuteScalar("qryMMSEntity_GetCultureName", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetCurrency_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This parameter is spelled @entityId, while most commands in this class use
            ' @entityID. Keep whichever spelling the command declares when editing.
            Return DataUtility.ExecuteReader("qryMMSEntity_GetCurrency", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetEntityIDByGlobalStoreNumber_Scalar(
            ByVal globalStoreNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Looks up by the global store number, a String, whereas
            ' qryMMSEntity_GetEntityIDByStoreNumber_Scalar below uses the plain store number. Both
            ' hand back the scalar Object unconverted.
            Return DataUtility.ExecuteScalar("qryMMSEntity_GetEntityIDByGlobalStoreNumber", {New SqlParameter("@globalStoreNumber", globalStoreNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetEntityIDByStoreNumber_Scalar(
            ByVal storeNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSEntity_GetEntityIDByStoreNumber", {New SqlParameter("@storeNumber", storeNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetIDByEntityName_Scalar(
            ByVal entityName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' entityName is wrapped in @entityName as given; no trimming or case change happens
            ' here.
            Return DataUtility.ExecuteScalar("qryMMSEntity_GetIDByEntityName", {New SqlParameter("@entityName", entityName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetInvalidStoreNumbers(
            ByVal storeNumbers As String,
            ByVal delimiter As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The whole list travels as one String: for example, storeNumbers "101;102;103" with
            ' delimiter ";" becomes just two parameters. No splitting or checking happens in this
            ' method.
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetInvalidStoreNumbers", {New SqlParameter("@storeNumbers", storeNumbers), New SqlParameter("@delimiter", delimiter)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetInvalidWeekEndingDates(
            ByVal weekEndingDates As String,
            ByVal delimiter As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Same pattern for dates: weekEndingDates is a delimited String, not a date array, so
            ' the caller fixes the date text format before the call.
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetInvalidWeekEndingDates", {New SqlParameter("@weekEndingDates", weekEndingDates), New SqlParameter("@delimiter", delimiter)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetOwnerEntityByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetOwnerEntityByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetPartnerID_Scalar(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSEntity_GetPartnerID", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_GetStoresByUserID_Ungrouped(
            ByVal userID As Long,
            ByVal includeClosed As Boolean,
            ByVal entityTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' entityTypeID is an Integer here, as in the other user queries, while the EntityType
            ' list methods above take a Long, so this parameter is inferred as Int rather than
            ' BigInt.
            Return DataUtility.ExecuteDataSet("qryMMSEntity_GetStoresByUserID_Ungrouped", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@includeClosed", includeClosed),
                New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_InsertFromImport_Scalar(
            ByVal storeNumber As String,
            ByVal entity As String,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Object
            ' Returns a scalar rather than an affected-row count and forwards timeout after the
            ' transaction. It is keyed by storeNumber, whereas qryMMSEntity_UpdateFromImport is
            ' keyed by entityID.
            Return DataUtility.ExecuteScalar("qryMMSEntity_InsertFromImport", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@entity", entity),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntity_ListAllStores_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Argument-free commands pass an empty SqlParameter array. The same is done by
            ' qryMMSEntity_ListNewStoresForOrderGuideRules_Reader,
            ' qryMMSEntity_ListOpenStores_Reader and qryMMSEntity_UpdateTimeZoneOffsetHours.
            Return DataUtility.ExecuteReader("qryMMSEntity_ListAllStores", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByEntityTypeID(
            ByVal entityTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' entityTypeID is an Integer here and in the _Reader twin, but a Long in
            ' qryMMSEntity_ListByOnlineEntityTypeID_Reader, so this parameter is inferred as Int
            ' and that one as BigInt.
            Return DataUtility.ExecuteDataSet("qryMMSEntity_ListByEntityTypeID", {New SqlParameter("@entityTypeID", entityTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByEntityTypeID_Reader(
            ByVal entityTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListByEntityTypeID", {New SqlParameter("@entityTypeID", entityTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByMultipleEntityIDs_Reader(
            ByVal multipleEntityIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' multipleEntityIDs is one String and, unlike the store-number and date lists, comes
            ' with no delimiter argument, so any separator inside it is fixed by the caller's
            ' formatting alone.
            Return DataUtility.ExecuteReader("qryMMSEntity_ListByMultipleEntityIDs", {New SqlParameter("@multipleEntityIDs", multipleEntityIDs)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByOnLineOwnerEntityID_Reader(
            ByVal entityTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Whatever the method name says, the argument sent is @entityTypeID. It is the same
            ' single Long taken by qryMMSEntity_ListByOnlineEntityTypeID_Reader and
            ' qryMMSEntity_ListOnlineStoresByPrincipal_Reader.
            Return DataUtility.ExecuteReader("qryMMSEntity_ListByOnLineOwnerEntityID", {New SqlParameter("@entityTypeID", entityTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByOnlineEntityTypeID_Reader(
            ByVal entityTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListByOnlineEntityTypeID", {New SqlParameter("@entityTypeID", entityTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListByOwnerEntityID_Reader(
            ByVal ownerEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListByOwnerEntityID", {New SqlParameter("@ownerEntityID", ownerEntityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListEntityIDsByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListEntityIDsByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListNewStoresForOrderGuideRules_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListNewStoresForOrderGuideRules", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListOnlineStoresByPrincipal_Reader(
            ByVal entityTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListOnlineStoresByPrincipal", {New SqlParameter("@entityTypeID", entityTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListOpenByStoreNumber_Reader(
            ByVal storeNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' storeNumber is a String, so leading zeros or spaces reach the command exactly as
            ' given.
            Return DataUtility.ExecuteReader("qryMMSEntity_ListOpenByStoreNumber", {New SqlParameter("@storeNumber", storeNumber)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_ListOpenStores_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntity_ListOpenStores", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_UpdateFromImport(
            ByVal entityID As Long,
            ByVal entity As String,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Writes through ExecuteNonQuery and returns its Integer. The timeout is forwarded
            ' after the transaction, as in qryMMSEntity_InsertFromImport_Scalar.
            Return DataUtility.ExecuteNonQuery("qryMMSEntity_UpdateFromImport", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entity", entity),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntity_UpdatePartnerID(
            ByVal entityId As Long,
            ByVal partnerId As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' partnerId is typed Object, so its SqlDbType is inferred from whatever runtime value
            ' is passed. A Nothing argument becomes a parameter whose Value is Nothing.
            Return DataUtility.ExecuteNonQuery("qryMMSEntity_UpdatePartnerID", {New SqlParameter("@entityId", entityId), New SqlParameter("@partnerId", partnerId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntity_UpdateTimeZoneOffsetHours(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The only write in this class with an empty parameter array, so nothing in this call
            ' limits it to one entity.
            Return DataUtility.ExecuteNonQuery("qryMMSEntity_UpdateTimeZoneOffsetHours", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
