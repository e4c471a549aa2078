Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Static wrappers around the recipe and bill-of-materials stored procedures. The class has no
    ''' fields, so every method builds a fresh SqlParameter array, hands it with the procedure name
    ''' to DataUtility, and returns that helper's result unchanged. Each SqlParameter is created
    ''' from a value alone, so its SQL type is inferred from the argument's .NET type: Long goes as
    ''' bigint, Integer as int, String as nvarchar, Double as float and Decimal as decimal. A caller
    ''' can pass the same SqlTransaction to several of these methods to give them all one
    ''' transaction.
    ''' </summary>
    Public Class SalesItemRecipeData

        ''' <summary>
        ''' Fills a DataSet with the recipe tree of one sales item, narrowed by zoneIDFilter and
        ''' serviceTypeIDFilter. It also returns a single value through the ByRef maxID. That value
        ''' is read back only after the call, so maxID is meaningful only once the method has
        ''' returned.
        ''' </summary>
        Public Shared Function qryMMSalesItem_RecipeTreeView(
            ByVal salesitemID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            ByRef maxID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Kept in a local rather than built inline with the others, because its Value has to
            ' be read after the procedure runs. The incoming maxID is only the parameter's
            ' starting Value, and the initializer sets Direction to Output.
            Dim maxIDParameter As New SqlParameter("@maxID", maxID) With {.Direction = ParameterDirection.Output}
            ' The tableName argument (default "table0"), the connection and the transaction are
            ' forwarded to DataUtility.ExecuteDataSet unchanged. Passing Nothing for the
            ' connection or transaction leaves that choice to the helper.
            Dim result As DataSet = DataUtility.ExecuteDataSet("qryMMSalesItem_RecipeTreeView", {
                New SqlParameter("@salesitemID", salesitemID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter),
                maxIDParameter}, tableName, connection, transaction)
            ' A database NULL maps to Nothing, which becomes 0 when stored in the Integer maxID,
            ' so NULL and a real 0 look the same to the caller. Any other value is converted
            ' implicitly from Object; for example, an output of 57 sets maxID to 57.
            maxID = If(IsDBNull(maxIDParameter.Value), Nothing, maxIDParameter.Value)
            Return result
        End Function

        Public Shared Function qryMMSalesItem_RecipeTreeViewByEntityID(
            ByVal salesitemID As Long,
            ByVal entityID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            ByRef maxID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Dim maxIDParameter As New SqlParameter("@maxID", maxID) With {.Direction = ParameterDirection.Output}
            Dim result As DataSet = DataUtility.ExecuteDataSet("qryMMSalesItem_RecipeTreeViewByEntityID", {
                New SqlParameter("@salesitemID", salesitemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter),
                maxIDParameter}, tableName, connection, transaction)
            maxID = If(IsDBNull(maxIDParameter.Value), Nothing, maxIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Returns the bill-of-materials tree for one item in a DataSet. Unlike the recipe tree
        ''' methods, it has no output parameter, so nothing is written back to the caller.
        ''' </summary>
        Public Shared Function qryRENVATECItem_BomTreeView(
            ByVal itemID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItem_BomTreeView", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Runs the same procedure with the same three parameters as qryRENVATECItem_BomTreeView,
        ''' but hands back an IDataReader instead of a filled DataSet. There is no connection
        ''' argument, and Nothing is passed in that slot. This method neither reads nor closes the
        ''' reader, so disposing of it falls to the caller.
        ''' </summary>
        Public Shared Function qryRENVATECItem_BomTreeView_Reader(
            ByVal itemID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItem_BomTreeView", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Entity-scoped bill-of-materials tree: the item, the entityID and both filters go to a
        ''' procedure separate from qryRENVATECItem_BomTreeView.
        ''' </summary>
        Public Shared Function qryRENVATECItem_BomTreeViewByEntityID(
            ByVal itemID As Long,
            ByVal entityID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECItem_BomTreeViewByEntityID", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of qryRENVATECItem_BomTreeViewByEntityID, with an identical parameter list.
        ''' If the procedure's parameters change, both methods have to change together.
        ''' </summary>
        Public Shared Function qryRENVATECItem_BomTreeViewByEntityID_Reader(
            ByVal itemID As Long,
            ByVal entityID As Long,
            ByVal zoneIDFilter As Integer,
            ByVal serviceTypeIDFilter As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItem_BomTreeViewByEntityID", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@zoneIDFilter", zoneIDFilter),
                New SqlParameter("@serviceTypeIDFilter", serviceTypeIDFilter)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends an empty SqlParameter array rather than Nothing, and converts the helper's scalar
        ''' result to a String with CStr.
        ''' </summary>
        Public Shared Function qryRENVATECRecipes_GetAllXML_Xml(Optional ByVal transaction As SqlTransaction = Nothing) As String
            Return CStr(DataUtility.ExecuteScalar("qryRENVATECRecipes_GetAllXML_Xml", New SqlParameter() {}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Returns the procedure's scalar converted by CInt; the _Scalar suffix belongs to the
        ''' method name only, not the procedure name. The check is keyed by sales item, type,
        ''' typeID, service type and zone together. If the helper returned Nothing, CInt would turn
        ''' it into 0.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_CheckExists_Scalar(
            ByVal salesItemID As Long,
            ByVal type As String,
            ByVal typeID As Long,
            ByVal serviceTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSalesItemRecipe_CheckExists", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@type", type),
                New SqlParameter("@typeID", typeID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_CopyRecipe(
            ByVal copyFromSalesItemID As Long,
            ByVal copyToSaleSItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_CopyRecipe", {
                New SqlParameter("@copyFromSalesItemID", copyFromSalesItemID),
                New SqlParameter("@copyToSaleSItemID", copyToSaleSItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Removes one recipe row by its id. Removal across a whole sales item is done by
        ''' qryRENVATECSalesItemRecipe_DeleteAllForSalesItem instead.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_Delete(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_Delete", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_DeleteAllForSalesItem(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_DeleteAllForSalesItem", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes the entries that match all five values at once: type, sales item, item, service
        ''' type and zone. Its argument order starts with type, whereas
        ''' qryRENVATECSalesItemRecipe_ListBySalesItemIDAndItemID starts with salesItemID, so
        ''' arguments cannot be copied between the two calls unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_DeleteBySalesItemIDAndItemID(
            ByVal type As String,
            ByVal salesItemID As Long,
            ByVal itemID As Long,
            ByVal serviceTypeId As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_DeleteBySalesItemIDAndItemID", {
                New SqlParameter("@type", type),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeId", serviceTypeId),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no arguments; an empty parameter array is passed, so this method supplies no key
        ''' to the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_Initiate(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_Initiate", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' An insert that returns a DataSet rather than a count, so the caller gets whatever rows
        ''' the procedure selects, placed under tableName.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_Insert(
            ByVal salesItemID As Long,
            ByVal type As String,
            ByVal typeID As Long,
            ByVal typeDescription As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_Insert", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@type", type),
                New SqlParameter("@typeID", typeID),
                New SqlParameter("@typeDescription", typeDescription)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike qryRENVATECSalesItemRecipe_UpdateAll, this goes through ExecuteScalar and CInt,
        ''' so the result is the procedure's scalar rather than an ExecuteNonQuery result. The
        ''' money-like values split by type: salesPrice is Decimal and goes as decimal, while
        ''' salesUnitAmount, salesUnitCost and wastePercent are Double and go as float.
        ''' performVarianceAnalysis is an Integer, not a Boolean, so it goes as int.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_InsertAll(
            ByVal salesItemID As Long,
            ByVal type As String,
            ByVal typeID As Long,
            ByVal typeDescription As String,
            ByVal performVarianceAnalysis As Integer,
            ByVal salesUnit As String,
            ByVal salesUnitAmount As Double,
            ByVal salesUnitCost As Double,
            ByVal salesPrice As Decimal,
            ByVal classification As String,
            ByVal wastePercent As Double,
            ByVal zoneId As Integer,
            ByVal serviceTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSalesItemRecipe_InsertAll", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@type", type),
                New SqlParameter("@typeID", typeID),
                New SqlParameter("@typeDescription", typeDescription),
                New SqlParameter("@performVarianceAnalysis", performVarianceAnalysis),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@salesUnitAmount", salesUnitAmount),
                New SqlParameter("@salesUnitCost", salesUnitCost),
                New SqlParameter("@salesPrice", salesPrice),
                New SqlParameter("@classification", classification),
                New SqlParameter("@wastePercent", wastePercent),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@serviceTypeId", serviceTypeId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Lists recipe data with no filter at all; the empty parameter array keeps the call shape
        ''' the same as the keyed methods.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListAllForUnits(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_ListAllForUnits", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Streams the recipe rows for one item class as an IDataReader, which this method leaves
        ''' open for the caller to close.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListByItemClassID_Reader(
            ByVal itemclassID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesItemRecipe_ListByItemClassID", {New SqlParameter("@itemclassID", itemclassID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_ListByItemID(
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_ListByItemID", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Streaming counterpart of qryRENVATECSalesItemRecipe_ListByItemID. It takes no connection
        ''' and passes Nothing in that position.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListByItemID_Reader(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesItemRecipe_ListByItemID", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up entries by the same five values the delete above uses, but in the order
        ''' salesItemID, type, itemID, serviceTypeId, zoneid.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListBySalesItemIDAndItemID(
            ByVal salesItemID As Long,
            ByVal type As String,
            ByVal itemID As Long,
            ByVal serviceTypeId As Integer,
            ByVal zoneid As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_ListBySalesItemIDAndItemID", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@type", type),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeId", serviceTypeId),
                New SqlParameter("@zoneid", zoneid)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Returns the sales item's listing in a DataSet. The _Reader method below runs the same
        ''' procedure with the same single parameter.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex(
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex", {New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex_Reader(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesItemRecipe_ListBySalesItemIDComplex", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_ListBySalesItemIDZoneIDServiceTypeID(
            ByVal id As Long,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSalesItemRecipe_ListBySalesItemIDZoneIDServiceTypeID", {
                New SqlParameter("@id", id),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_ListIngredients_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesItemRecipe_ListIngredients", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Streams the zones and service types for an id within one entityID and serviceTypeID. The
        ''' reader is left for the caller to close.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_ListZonesServiceTypes_Reader(
            ByVal id As Long,
            ByVal entityID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSalesItemRecipe_ListZonesServiceTypes", {
                New SqlParameter("@id", id),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSalesItemRecipe_UpdateAll(
            ByVal salesItemID As Long,
            ByVal performvarianceAnalysis As Integer,
            ByVal salesUnit As String,
            ByVal salesAmount As Double,
            ByVal classification As String,
            ByVal wastePercent As Double,
            ByVal salesUnitCost As Double,
            ByVal zoneId As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_UpdateAll", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@performvarianceAnalysis", performvarianceAnalysis),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@salesAmount", salesAmount),
                New SqlParameter("@classification", classification),
                New SqlParameter("@wastePercent", wastePercent),
                New SqlParameter("@salesUnitCost", salesUnitCost),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends both the new zoneId and serviceTypeID and the oldServiceTypeId and oldZoneID pair
        ''' on every call. A caller therefore needs the row's existing zone and service type as well
        ''' as the ones to store; when nothing moves, both pairs carry the same values.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_UpdateBySalesItemIDAndItemID(
            ByVal salesItemID As Long,
            ByVal type As String,
            ByVal itemID As Long,
            ByVal performvarianceAnalysis As Integer,
            ByVal salesUnit As String,
            ByVal salesAmount As Double,
            ByVal classification As String,
            ByVal wastePercent As Double,
            ByVal salesUnitCost As Double,
            ByVal zoneId As Integer,
            ByVal serviceTypeID As Integer,
            ByVal oldServiceTypeId As Integer,
            ByVal oldZoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_UpdateBySalesItemIDAndItemID", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@type", type),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@performvarianceAnalysis", performvarianceAnalysis),
                New SqlParameter("@salesUnit", salesUnit),
                New SqlParameter("@salesAmount", salesAmount),
                New SqlParameter("@classification", classification),
                New SqlParameter("@wastePercent", wastePercent),
                New SqlParameter("@salesUnitCost", salesUnitCost),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@oldServiceTypeId", oldServiceTypeId),
                New SqlParameter("@oldZoneID", oldZoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs a parameterless description update. No key is passed, so this method does not limit
        ''' the call to a particular sales item.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_UpdateDescription(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_UpdateDescription", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Refreshes the item cost for one sales item and item under a service type. Unlike the
        ''' other keyed updates, no zone is sent.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_UpdateItemCost(
            ByVal salesItemID As Long,
            ByVal itemID As Long,
            ByVal serviceTypeId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_UpdateItemCost", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@serviceTypeId", serviceTypeId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both arguments are typed Object, so each parameter's SQL type comes from the runtime
        ''' value. A Long recipe ID goes as bigint, a Double cost as float and a Decimal cost as
        ''' decimal, and DBNull.Value sends a database NULL.
        ''' </summary>
        Public Shared Function qryRENVATECSalesItemRecipe_UpdateSalesUnitCost(
            ByVal salesItemRecipeID As Object,
            ByVal salesunitcost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSalesItemRecipe_UpdateSalesUnitCost", {
                New SqlParameter("@salesItemRecipeID", salesItemRecipeID),
                New SqlParameter("@salesunitcost", salesunitcost)}, Nothing, transaction)
        End Function
    End Class

End Namespace
