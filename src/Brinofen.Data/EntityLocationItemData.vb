Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps each entity location item database command in one function that builds SqlParameter
    ''' objects from its arguments and passes them to DataUtility. Writes go through ExecuteNonQuery
    ''' with an optional transaction and timeout and return its Integer result. Single-row lookups
    ''' go through ExecuteReader or ExecuteScalar. List queries go through ExecuteDataSet, which
    ''' also takes a table name, connection, transaction and timeout. Because this is a Module, its
    ''' members are implicitly Shared and can be called without the module name wherever the
    ''' namespace is imported. Passing one SqlTransaction to several calls forwards it to each, so
    ''' they can share the caller's transaction.
    ''' </summary>
    Public Module EntityLocationItemData

        ''' <summary>
        ''' Sends the entity ID with the source and destination location IDs. Each is a Long, so
        ''' SqlParameter infers bigint for all three. The result is the Integer that ExecuteNonQuery
        ''' reports, and timeout is passed through unchanged.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_CloneByLocationID(
            ByVal entityID As Long,
            ByVal sourceEntityLocationID As Long,
            ByVal destinationEntityLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_CloneByLocationID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@sourceEntityLocationID", sourceEntityLocationID),
                New SqlParameter("@destinationEntityLocationID", destinationEntityLocationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Runs the delete command for a single entity location item ID. The transaction and
        ''' timeout are forwarded as given, and the third DataUtility argument is left as Nothing,
        ''' as in the other non-query calls here.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_DeleteByID(
            ByVal entityLocationItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_DeleteByID", {New SqlParameter("@entityLocationItemID", entityLocationItemID)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSEntityLocationItem_DeleteByLocationID(
            ByVal entityLocationID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_DeleteByLocationID", {New SqlParameter("@entityLocationID", entityLocationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Identifies the row by an entity and item pair rather than by a location ID. Both IDs go
        ''' as bigint parameters.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_DeleteDefaultLocationItem(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_DeleteDefaultLocationItem", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns an open IDataReader for one entity location item, which should be disposed after
        ''' reading. Like the other reader calls here, it takes no timeout argument.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_GetByEntityLocationItemID_Reader(
            ByVal entityLocationItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityLocationItem_GetByEntityLocationItemID", {New SqlParameter("@entityLocationItemID", entityLocationItemID)}, Nothing, transaction)
        End Function

        Public Function qryMMSEntityLocationItem_GetCountInLocation_Scalar(
            ByVal entityLocationItemID As Long,
            ByVal entityLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the scalar result. Nothing becomes 0, and a numeric value is
            ' converted, with a fractional value rounded to even (2.5 gives 2). A DBNull result
            ' makes CInt throw InvalidCastException.
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityLocationItem_GetCountInLocation", {
                New SqlParameter("@entityLocationItemID", entityLocationItemID),
                New SqlParameter("@entityLocationID", entityLocationID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Unlike the count above, this scalar comes back as a raw Object. Callers must therefore
        ''' handle Nothing or DBNull themselves before converting it.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_GetNewItemsCount_Scalar(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryMMSEntityLocationItem_GetNewItemsCount", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemTravelPath is an Integer and goes as an int parameter, while both IDs go as bigint.
        ''' Callers pass the location ID first and the item ID second.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_Insert(
            ByVal entityLocationID As Long,
            ByVal itemID As Long,
            ByVal itemTravelPath As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_Insert", {
                New SqlParameter("@entityLocationID", entityLocationID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemTravelPath", itemTravelPath)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Only the item ID and the defaultValueAppName string are sent; no entity or location ID
        ''' is supplied to this command.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_InsertByItem(
            ByVal itemID As Long,
            ByVal defaultValueAppName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_InsertByItem", {New SqlParameter("@itemID", itemID), New SqlParameter("@defaultValueAppName", defaultValueAppName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Opens a reader over the rows the list command returns for one entity. The caller
        ''' disposes it after use.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityLocationItem_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a DataSet instead of a reader, so the rows are held in memory once the call
        ''' returns. tableName, which defaults to table0, and connection go to ExecuteDataSet along
        ''' with the transaction and timeout.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_ListForTravelPath(
            ByVal entityD As Long,
            ByVal locationID As Long,
            ByVal orderBy As Byte,
            ByVal countType As Long,
            ByVal isNew As Byte,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' orderBy and isNew are Byte and go as tinyint, while countType is Long and goes as
            ' bigint. The parameter name @entityD is sent exactly as written.
            Return DataUtility.ExecuteDataSet("qryMMSEntityLocationItem_ListForTravelPath", {
                New SqlParameter("@entityD", entityD),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@orderBy", orderBy),
                New SqlParameter("@countType", countType),
                New SqlParameter("@isNew", isNew)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Has the same shape as the travel path list but sends only the entity and location IDs.
        ''' No ordering, count type or new-item filter is passed.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationID(
            ByVal entityD As Long,
            ByVal locationID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationID", {New SqlParameter("@entityD", entityD), New SqlParameter("@locationID", locationID)}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDCountGroup(
            ByVal entityD As Long,
            ByVal locationID As Long,
            ByVal orderBy As Byte,
            ByVal countType As Long,
            ByVal isNew As Byte,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Sends the same five parameters, with the same types, as ListForTravelPath. Only the
            ' command name differs, so any difference in the returned rows comes from the command
            ' itself.
            Return DataUtility.ExecuteDataSet("qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDCountGroup", {
                New SqlParameter("@entityD", entityD),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@orderBy", orderBy),
                New SqlParameter("@countType", countType),
                New SqlParameter("@isNew", isNew)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds stockTakeGroupID as a third bigint parameter alongside the entity and location IDs.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDStockTakeGroupID(
            ByVal entityD As Long,
            ByVal locationID As Long,
            ByVal stockTakeGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDStockTakeGroupID", {
                New SqlParameter("@entityD", entityD),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@stockTakeGroupID", stockTakeGroupID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Supplies only a location ID and an int travelPath. Any adjustment of stored travel path
        ''' values is carried out by the database command, not here.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_UpdateIncreaseTravelPath(
            ByVal entityLocationID As Long,
            ByVal travelPath As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_UpdateIncreaseTravelPath", {
                New SqlParameter("@entityLocationID", entityLocationID),
                New SqlParameter("@travelPath", travelPath)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends the old and new location IDs as bigint. Both are Long, so swapping the positional
        ''' arguments compiles silently and sends each ID under the other's name.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_UpdateLocationByLocation(
            ByVal oldEntityLocationID As Long,
            ByVal newEntityLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_UpdateLocationByLocation", {
                New SqlParameter("@oldEntityLocationID", oldEntityLocationID),
                New SqlParameter("@newEntityLocationID", newEntityLocationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Targets one item row by entityLocationItemID and supplies the entityLocationID to apply
        ''' to it.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_UpdateStockTakeLocation(
            ByVal entityLocationItemID As Long,
            ByVal entityLocationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_UpdateStockTakeLocation", {
                New SqlParameter("@entityLocationItemID", entityLocationItemID),
                New SqlParameter("@entityLocationID", entityLocationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the update above, which uses an item row ID, this identifies rows by a location
        ''' and item ID pair and sends travelPath as int.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_UpdateStockTakeTravelPath(
            ByVal entityLocationID As Long,
            ByVal itemID As Long,
            ByVal travelPath As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_UpdateStockTakeTravelPath", {
                New SqlParameter("@entityLocationID", entityLocationID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@travelPath", travelPath)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' sortBy is a Byte and goes as tinyint with the entity and location IDs. The ordering
        ''' itself is applied by the database command.
        ''' </summary>
        Public Function qryMMSEntityLocationItem_UpdateTravelPathSort(
            ByVal entityD As Long,
            ByVal locationID As Long,
            ByVal sortBy As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItem_UpdateTravelPathSort", {
                New SqlParameter("@entityD", entityD),
                New SqlParameter("@locationID", locationID),
                New SqlParameter("@sortBy", sortBy)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Both ID lists travel as single String values rather than table-valued parameters. The
        ''' caller must format them to match what the command expects, and an empty string is sent
        ''' as is.
        ''' </summary>
        Public Function qryMMSEntityLocationItemByEntityIDs_Insert(
            ByVal itemIDs As String,
            ByVal entityIDs As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityLocationItemByEntityIDs_Insert", {New SqlParameter("@itemIDs", itemIDs), New SqlParameter("@entityIDs", entityIDs)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
