Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    ''' <summary>
    ''' Each shared method wraps one stored procedure. Lookups and lists return a DataSet through
    ''' ExecuteDataSet, with tableName, connection and transaction passed through. The delete and
    ''' both update methods return the Integer from ExecuteNonQuery, while StocktakeGroup_Insert
    ''' returns a DataSet.
    ''' </summary>
    Public Class ItemClassRepository

        ''' <summary>
        ''' Sends an empty parameter array. KPIItemClass_ListAllWithNotSet,
        ''' qryMMSItemClass_ListAllForGrid and both stocktake ListAll methods share this no-argument
        ''' shape and differ only in the procedure they name.
        ''' </summary>
        Public Shared Function Item_ListAllWithNotSet(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("Item_ListAllWithNotSet", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function ItemClass_DeleteItem(ByVal itemClassID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("ItemClass_DeleteItem", {New SqlParameter("@itemClassID", itemClassID)}, Nothing, transaction)
        End Function

        Public Shared Function ItemGroup_FindItemAny(
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ItemGroup_FindItemAny", {New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same one-string shape as ItemGroup_FindItemAny; how the group text is matched is decided
        ''' by the procedure, since this code does no matching.
        ''' </summary>
        Public Shared Function ItemRoyaltyGroup_FindItemAny(
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ItemRoyaltyGroup_FindItemAny", {New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Third of the one-argument group lookups; the three differ only in the procedure they
        ''' call.
        ''' </summary>
        Public Shared Function ItemSubGroup_FindItemAny(
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("ItemSubGroup_FindItemAny", {New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Parameterless list like Item_ListAllWithNotSet; only the procedure differs.
        ''' </summary>
        Public Shared Function KPIItemClass_ListAllWithNotSet(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("KPIItemClass_ListAllWithNotSet", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Parameterless list returned as a DataSet; any grid-specific shaping of the rows comes
        ''' from the procedure.
        ''' </summary>
        Public Shared Function qryMMSItemClass_ListAllForGrid(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSItemClass_ListAllForGrid", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes group before id, while qryRENVATECItemGroup_FindItem and
        ''' qryRENVATECItemSubGroup_FindItem take id first. With Option Strict Off, VB would convert
        ''' a swapped pair at run time, and a non-numeric group would then throw
        ''' InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSStocktakeGroup_FindItemAny(
            ByVal group As String,
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSStocktakeGroup_FindItemAny", {New SqlParameter("@group", group), New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSStocktakeGroup_ListAllForInsert(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSStocktakeGroup_ListAllForInsert", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' entityID and stocktakeGroupID are both Long and are sent as BigInt in that order, so
        ''' swapping them would compile and silently query a different pair.
        ''' </summary>
        Public Shared Function qryRENVATECEntityItem_ListStocktakeSortOrderByEntityIDStockTakeGroupID(
            ByVal entityID As Long,
            ByVal stocktakeGroupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntityItem_ListStocktakeSortOrderByEntityIDStockTakeGroupID", {New SqlParameter("@entityID", entityID), New SqlParameter("@stocktakeGroupID", stocktakeGroupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' sortOrder is an Integer sent as Int, so a position such as 3 reaches the procedure as 3,
        ''' and values are limited to the Int32 range. The row is identified by entityID and itemID
        ''' together.
        ''' </summary>
        Public Shared Function qryRENVATECEntityItem_UpdateStockTakeSortOrder(
            ByVal entityID As Long,
            ByVal itemID As Long,
            ByVal sortOrder As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityItem_UpdateStockTakeSortOrder", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@sortOrder", sortOrder)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' id comes first and group second here; the Long goes as BigInt and the String as
        ''' NVarChar.
        ''' </summary>
        Public Shared Function qryRENVATECItemGroup_FindItem(
            ByVal id As Long,
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemGroup_FindItem", {New SqlParameter("@id", id), New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same id-then-group order and types as qryRENVATECItemGroup_FindItem; only the procedure
        ''' differs.
        ''' </summary>
        Public Shared Function qryRENVATECItemSubGroup_FindItem(
            ByVal id As Long,
            ByVal group As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItemSubGroup_FindItem", {New SqlParameter("@id", id), New SqlParameter("@group", group)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Parameterless list; it has the same shape as StocktakeGroup_ListAll, so the two are told
        ''' apart only by the procedure they call.
        ''' </summary>
        Public Shared Function qryRENVATECStocktakeGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECStocktakeGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function StocktakeGroup_GetByID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("StocktakeGroup_GetByID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes no values and returns a DataSet, so whatever the new row contains is settled by
        ''' the procedure. Any result set the procedure produces reaches the caller in the returned
        ''' DataSet.
        ''' </summary>
        Public Shared Function StocktakeGroup_Insert(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("StocktakeGroup_Insert", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Parameterless list; nothing in this code separates its rows from those of
        ''' qryRENVATECStocktakeGroup_ListAll.
        ''' </summary>
        Public Shared Function StocktakeGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("StocktakeGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' id comes last here, after the name and sortOrder, whereas the GetByID and FindItem
        ''' methods take their id first. sortOrder is sent as Int and id as BigInt.
        ''' </summary>
        Public Shared Function StocktakeGroup_Update(
            ByVal stocktakeGroup As String,
            ByVal sortOrder As Integer,
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("StocktakeGroup_Update", {
                New SqlParameter("@stocktakeGroup", stocktakeGroup),
                New SqlParameter("@sortOrder", sortOrder),
                New SqlParameter("@id", id)}, Nothing, transaction)
        End Function
    End Class

End Namespace
