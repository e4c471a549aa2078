Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless Shared wrappers in which each method runs the stored procedure named like the
    ''' method minus a _Reader or _Scalar suffix. Insert and update variants exist both for
    ''' interactive edits and for imports, and the import variants carry extra Boolean switches.
    ''' Every argument is turned into a SqlParameter whose SQL type SqlClient infers from the Visual
    ''' Basic type: Long becomes BigInt, Decimal becomes Decimal, Double becomes Float, Boolean
    ''' becomes Bit, Byte becomes TinyInt and Date becomes DateTime.
    ''' </summary>
    Public Class VendorItemData

        ''' <summary>
        ''' Whatever DataUtility.ExecuteScalar returns is converted with CInt. Nothing becomes 0 and
        ''' a numeric value converts directly, so a result of 2 gives 2, but DBNull.Value raises
        ''' InvalidCastException. excludeVendorItemID is sent as an ordinary BigInt alongside the
        ''' item, vendor and code.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_CheckUniqueForItem_Scalar(
            ByVal itemID As Long,
            ByVal vendorID As Long,
            ByVal vendorCode As String,
            ByVal excludeVendorItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSVendorItem_CheckUniqueForItem", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@excludeVendorItemID", excludeVendorItemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Deletes one vendor item row by its own id.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_Delete(ByVal vendorItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_Delete", {New SqlParameter("@vendorItemID", vendorItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The ids are Nullable(Of Long). One with a value boxes to a Long and is sent as BigInt,
        ''' while an empty one boxes to Nothing and leaves the parameter's Value as Nothing.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_DeleteByVendorIDItemID(
            ByVal vendorID As Nullable(Of Long),
            ByVal itemID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_DeleteByVendorIDItemID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader over the vendor items of one item. The caller owns and disposes it.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetByItemId_Reader(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByItemId", {New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' getLocalVendor is a Byte and is therefore sent as TinyInt, which limits it to 0 through
        ''' 255. It travels next to the item, vendor and user ids, all sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetByItemIdLocalVendorUserId_Reader(
            ByVal itemID As Long,
            ByVal vendorId As Long,
            ByVal getLocalVendor As Byte,
            ByVal userId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByItemIdLocalVendorUserId", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorId", vendorId),
                New SqlParameter("@getLocalVendor", getLocalVendor),
                New SqlParameter("@userId", userId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up vendor items by vendor code alone, with no vendor or item id to narrow the
        ''' search.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetByVendorCode_Reader(
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByVendorCode", {New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs the same procedure as the vendor and item reader below, but fills a DataSet whose
        ''' table is named by tableName. It also forwards the optional connection and the timeout, 0
        ''' included.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetByVendorIDItemID(
            ByVal vendorID As Long,
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendorItem_GetByVendorIDItemID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@itemID", itemID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSVendorItem_GetByVendorIDItemID_Reader(
            ByVal vendor As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByVendorIDItemID", {New SqlParameter("@vendorID", vendor), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorItem_GetByVendorIDItemIDVendorCode_Reader(
            ByVal vendor As Long,
            ByVal itemID As Long,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByVendorIDItemIDVendorCode", {
                New SqlParameter("@vendor", vendor),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by vendor and vendor code without an item id, so several items can come back for
        ''' one code.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetByVendorIDVendorCode_Reader(
            ByVal vendorID As Long,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByVendorIDVendorCode", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorItem_GetByVendorItemID_Reader(
            ByVal vendorItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetByVendorItemID", {New SqlParameter("@vendorItemId", vendorItemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The scalar result is converted with CStr. Nothing stays Nothing, so callers must allow
        ''' for a Nothing string, and DBNull.Value raises InvalidCastException.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetGenericVendorCode_Scalar(
            ByVal vendorID As Long,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As String
            Return CStr(DataUtility.ExecuteScalar("qryMMSVendorItem_GetGenericVendorCode", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' showLocalOrderItemOnly is sent as a Bit and searchText as a string. A Nothing searchText
        ''' leaves that parameter's Value as Nothing.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetItemsNotInVendorItem_Reader(
            ByVal vendorID As Long,
            ByVal itemGroupId As Long,
            ByVal showLocalOrderItemOnly As Boolean,
            ByVal searchText As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_GetItemsNotInVendorItem", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemGroupId", itemGroupId),
                New SqlParameter("@showLocalOrderItemOnly", showLocalOrderItemOnly),
                New SqlParameter("@searchText", searchText)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Converts the scalar with CInt under the same rules as the uniqueness check: Nothing
        ''' gives 0 and DBNull.Value throws.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetMaxVendorCodeCountForItem_Scalar(
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSVendorItem_GetMaxVendorCodeCountForItem", {New SqlParameter("@itemID", itemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Returns the vendors of one item as a DataSet with a table named by tableName, "table0"
        ''' by default.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_GetVendorsByItemID(
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendorItem_GetVendorsByItemID", {New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Inserts a bare vendor and item pair with no price, code or units. The fuller inserts
        ''' below take those values as well.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_Insert(
            ByVal vendorID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_Insert", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' purchasePrice and the two order quantities are Decimals, so the parameters take their
        ''' precision and scale from each value. restrictedOrder is an Integer here and goes out as
        ''' Int, whereas the other inserts send it as a Boolean Bit. A Date left at its default lies
        ''' below the SQL DateTime range and fails when the command runs.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_InsertLocal(
            ByVal vendorID As Long,
            ByVal itemID As Long,
            ByVal purchasePrice As Decimal,
            ByVal purchaseUnitID As Long,
            ByVal innerUnitID As Long,
            ByVal vendorCode As String,
            ByVal vendorDescription As String,
            ByVal minOrderQty As Decimal,
            ByVal maxOrderQty As Decimal,
            ByVal restrictedOrder As Integer,
            ByVal introductionDate As DateTime,
            ByVal discontinueDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_InsertLocal", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@purchasePrice", purchasePrice),
                New SqlParameter("@purchaseUnitID", purchaseUnitID),
                New SqlParameter("@innerUnitID", innerUnitID),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorDescription", vendorDescription),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends a vendor and an item group id, so a single call covers a whole group rather than
        ''' one item.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_InsertNewItems(
            ByVal vendorID As Long,
            ByVal itemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_InsertNewItems", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@itemGroupID", itemGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Full interactive insert. vendorItemID is sent as a plain input, so no id comes back to
        ''' the caller; the import variant below returns one through an InputOutput parameter. The
        ''' Nullable ids and units box to Nothing when they are empty.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_InsertVendorItem(
            ByVal vendorID As Nullable(Of Long),
            ByVal itemID As Nullable(Of Long),
            ByVal vendorPrice As Decimal,
            ByVal vendorCode As String,
            ByVal vendorBin As String,
            ByVal vendorDescription As String,
            ByVal purchaseUnitID As Nullable(Of Long),
            ByVal innerUnitID As Nullable(Of Long),
            ByVal minOrderQty As Decimal,
            ByVal maxOrderQty As Decimal,
            ByVal restrictedOrder As Boolean,
            ByVal introductionDate As DateTime,
            ByVal discontinueDate As DateTime,
            ByVal billingVendorID As Long,
            ByVal purchaseUnitTranslation As String,
            ByVal newVendorItemComment As String,
            ByVal vendorItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_InsertVendorItem", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorBin", vendorBin),
                New SqlParameter("@vendorDescription", vendorDescription),
                New SqlParameter("@purchaseUnitID", purchaseUnitID),
                New SqlParameter("@innerUnitID", innerUnitID),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate),
                New SqlParameter("@billingVendorID", billingVendorID),
                New SqlParameter("@purchaseUnitTranslation", purchaseUnitTranslation),
                New SqlParameter("@newVendorItemComment", newVendorItemComment),
                New SqlParameter("@vendorItemID", vendorItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Carries the same fields as qryMMSVendorItem_InsertVendorItem plus eight import switches,
        ''' each sent as a Bit. vendorItemID is ByRef, so the caller's variable is overwritten after
        ''' the procedure has run.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_InsertVendorItemForImport(
            ByVal vendorID As Nullable(Of Long),
            ByVal itemID As Nullable(Of Long),
            ByVal vendorPrice As Decimal,
            ByVal vendorCode As String,
            ByVal vendorBin As String,
            ByVal vendorDescription As String,
            ByVal purchaseUnitID As Nullable(Of Long),
            ByVal innerUnitID As Nullable(Of Long),
            ByVal minOrderQty As Decimal,
            ByVal maxOrderQty As Decimal,
            ByVal restrictedOrder As Boolean,
            ByVal introductionDate As DateTime,
            ByVal discontinueDate As DateTime,
            ByVal billingVendorID As Long,
            ByVal purchaseUnitTranslation As String,
            ByVal newVendorItemComment As String,
            ByVal entityDiscontinueDateOverrideEnabled As Boolean,
            ByVal entityDiscontinueDateOverridden As Boolean,
            ByVal setCostToLastPurchasePrice As Boolean,
            ByVal performStockCount As Boolean,
            ByVal insertVendorEntityItem_VendorItemCode As Boolean,
            ByVal updateEntityItem_PurchaseUnit As Boolean,
            ByVal updateEntityItem_StockTakeInner As Boolean,
            ByVal defaultToReportingUnit_PurchaseUnit As Boolean,
            ByRef vendorItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' InputOutput sends the caller's vendorItemID into the procedure and brings back the
            ' value the procedure leaves in it. The parameter is kept in a local so that its Value
            ' can be read after execution.
            Dim vendorItemIDParameter As New SqlParameter("@vendorItemID", vendorItemID) With {.Direction = ParameterDirection.InputOutput}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSVendorItem_InsertVendorItemForImport", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorBin", vendorBin),
                New SqlParameter("@vendorDescription", vendorDescription),
                New SqlParameter("@purchaseUnitID", purchaseUnitID),
                New SqlParameter("@innerUnitID", innerUnitID),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate),
                New SqlParameter("@billingVendorID", billingVendorID),
                New SqlParameter("@purchaseUnitTranslation", purchaseUnitTranslation),
                New SqlParameter("@newVendorItemComment", newVendorItemComment),
                New SqlParameter("@entityDiscontinueDateOverrideEnabled", entityDiscontinueDateOverrideEnabled),
                New SqlParameter("@entityDiscontinueDateOverridden", entityDiscontinueDateOverridden),
                New SqlParameter("@setCostToLastPurchasePrice", setCostToLastPurchasePrice),
                New SqlParameter("@performStockCount", performStockCount),
                New SqlParameter("@insertVendorEntityItem_VendorItemCode", insertVendorEntityItem_VendorItemCode),
                New SqlParameter("@updateEntityItem_PurchaseUnit", updateEntityItem_PurchaseUnit),
                New SqlParameter("@updateEntityItem_StockTakeInner", updateEntityItem_StockTakeInner),
                New SqlParameter("@defaultToReportingUnit_PurchaseUnit", defaultToReportingUnit_PurchaseUnit),
                vendorItemIDParameter}, Nothing, transaction)
            ' Unlike the clone method, this line always overwrites the caller's variable, with 0
            ' when the procedure returns NULL. For example, passing in 0 and getting back 5120
            ' leaves vendorItemID at 5120, while a NULL result leaves it at 0.
            vendorItemID = If(IsDBNull(vendorItemIDParameter.Value), 0, CLng(vendorItemIDParameter.Value))
            Return result
        End Function

        ''' <summary>
        ''' Takes no filter and returns every vendor item row for export. The caller owns and
        ''' disposes the reader.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_ListAllForExport_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty array is passed instead of Nothing, so DataUtility receives a parameter
            ' list that has zero entries.
            Return DataUtility.ExecuteReader("qryMMSVendorItem_ListAllForExport", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader over all items of one vendor.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_ListByVendor_Reader(
            ByVal vendorID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSVendorItem_ListByVendor", {New SqlParameter("@vendorID", vendorID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet version filtered by vendor and a search string. The table name, connection and
        ''' transaction are forwarded as given.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_ListByVendorID(
            ByVal vendorID As Long,
            ByVal search As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendorItem_ListByVendorID", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@search", search)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Changes only the price and vendor code of the row found by vendor and item ids. The
        ''' other columns are not sent.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_UpdatePriceCodeByVendorIDItemID(
            ByVal vendorID As Long,
            ByVal itemID As Long,
            ByVal vendorPrice As Decimal,
            ByVal vendorCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_UpdatePriceCodeByVendorIDItemID", {
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorCode", vendorCode)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSVendorItem_UpdateVendor(
            ByVal id As Long,
            ByVal vendorCode As String,
            ByVal vendorBin As String,
            ByVal vendorPrice As Decimal,
            ByVal vendorDesc As String,
            ByVal minOrderQty As Double,
            ByVal maxOrderQty As Double,
            ByVal restrictedOrder As Boolean,
            ByVal introductionDate As Date,
            ByVal discontinueDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_UpdateVendor", {
                New SqlParameter("@id", id),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorBin", vendorBin),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorDesc", vendorDesc),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same value fields as the interactive insert, minus the vendor and item ids,
        ''' plus updateStores sent as a Bit. The row is chosen by vendorItemID.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_UpdateVendorItem(
            ByVal vendorItemID As Long,
            ByVal vendorCode As String,
            ByVal vendorBin As String,
            ByVal vendorPrice As Decimal,
            ByVal vendorDescription As String,
            ByVal purchaseUnitID As Nullable(Of Long),
            ByVal innerUnitID As Nullable(Of Long),
            ByVal restrictedOrder As Boolean,
            ByVal minOrderQty As Decimal,
            ByVal maxOrderQty As Decimal,
            ByVal introductionDate As DateTime,
            ByVal discontinueDate As DateTime,
            ByVal billingVendorID As Long,
            ByVal updateStores As Boolean,
            ByVal purchaseUnitTranslation As String,
            ByVal newVendorItemComment As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_UpdateVendorItem", {
                New SqlParameter("@vendorItemID", vendorItemID),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorBin", vendorBin),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorDescription", vendorDescription),
                New SqlParameter("@purchaseUnitID", purchaseUnitID),
                New SqlParameter("@innerUnitID", innerUnitID),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate),
                New SqlParameter("@billingVendorID", billingVendorID),
                New SqlParameter("@updateStores", updateStores),
                New SqlParameter("@purchaseUnitTranslation", purchaseUnitTranslation),
                New SqlParameter("@newVendorItemComment", newVendorItemComment)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Import update with 31 named parameters. Every switch is a separate Bit that the
        ''' procedure reads, and each SqlParameter name must match the procedure's declared
        ''' parameters. Nullable ids and units box to Nothing when they are empty.
        ''' </summary>
        Public Shared Function qryMMSVendorItem_UpdateVendorItemForImport(
            ByVal vendorItemID As Long,
            ByVal vendorID As Nullable(Of Long),
            ByVal itemID As Nullable(Of Long),
            ByVal vendorCode As String,
            ByVal vendorBin As String,
            ByVal vendorPrice As Decimal,
            ByVal vendorDescription As String,
            ByVal purchaseUnitID As Nullable(Of Long),
            ByVal restrictedOrder As Boolean,
            ByVal minOrderQty As Decimal,
            ByVal maxOrderQty As Decimal,
            ByVal introductionDate As DateTime,
            ByVal discontinueDate As DateTime,
            ByVal updateEntityPrice As Boolean,
            ByVal updateEntityUnit As Boolean,
            ByVal entityDiscontinueDateOverrideEnabled As Boolean,
            ByVal entityDiscontinueDateOverridden As Boolean,
            ByVal purchaseUnitTranslation As String,
            ByVal performStockCount As Boolean,
            ByVal innerUnitID As Nullable(Of Long),
            ByVal setCostToLastPurchasePrice As Boolean,
            ByVal replacedVendorItemCode As String,
            ByVal updateVendorEntityItem_PurchaseUnit As Boolean,
            ByVal updateVendorEntityItem_DiscontinueDate As Boolean,
            ByVal updateVendorEntityItem_PerformStockCount As Boolean,
            ByVal updateVendorEntityItem_StockTakeInner As Boolean,
            ByVal updateVendorEntityItem_SetCostToLastPurchasePrice As Boolean,
            ByVal updateVendorEntityItem_ReplacedVendorItemCode As Boolean,
            ByVal updateEntityItem_PurchaseUnit As Boolean,
            ByVal updateEntityItem_StockTakeInner As Boolean,
            ByVal defaultToReportingUnit_PurchaseUnit As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSVendorItem_UpdateVendorItemForImport", {
                New SqlParameter("@vendorItemID", vendorItemID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@vendorCode", vendorCode),
                New SqlParameter("@vendorBin", vendorBin),
                New SqlParameter("@vendorPrice", vendorPrice),
                New SqlParameter("@vendorDescription", vendorDescription),
                New SqlParameter("@purchaseUnitID", purchaseUnitID),
                New SqlParameter("@restrictedOrder", restrictedOrder),
                New SqlParameter("@minOrderQty", minOrderQty),
                New SqlParameter("@maxOrderQty", maxOrderQty),
                New SqlParameter("@introductionDate", introductionDate),
                New SqlParameter("@discontinueDate", discontinueDate),
                New SqlParameter("@updateEntityPrice", updateEntityPrice),
                New SqlParameter("@updateEntityUnit", updateEntityUnit),
                New SqlParameter("@entityDiscontinueDateOverrideEnabled", entityDiscontinueDateOverrideEnabled),
                New SqlParameter("@entityDiscontinueDateOverridden", entityDiscontinueDateOverridden),
                New SqlParameter("@purchaseUnitTranslation", purchaseUnitTranslation),
                New SqlParameter("@performStockCount", performStockCount),
                New SqlParameter("@innerUnitID", innerUnitID),
                New SqlParameter("@setCostToLastPurchasePrice", setCostToLastPurchasePrice),
                New SqlParameter("@replacedVendorItemCode", replacedVendorItemCode),
                New SqlParameter("@updateVendorEntityItem_PurchaseUnit", updateVendorEntityItem_PurchaseUnit),
                New SqlParameter("@updateVendorEntityItem_DiscontinueDate", updateVendorEntityItem_DiscontinueDate),
                New SqlParameter("@updateVendorEntityItem_PerformStockCount", updateVendorEntityItem_PerformStockCount),
                New SqlParameter("@updateVendorEntityItem_StockTakeInner", updateVendorEntityItem_StockTakeInner),
                New SqlParameter("@updateVendorEntityItem_SetCostToLastPurchasePrice", updateVendorEntityItem_SetCostToLastPurchasePrice),
                New SqlParameter("@updateVendorEntityItem_ReplacedVendorItemCode", updateVendorEntityItem_ReplacedVendorItemCode),
                New SqlParameter("@updateEntityItem_PurchaseUnit", updateEntityItem_PurchaseUnit),
                New SqlParameter("@updateEntityItem_StockTakeInner", updateEntityItem_StockTakeInner),
                New SqlParameter("@defaultToReportingUnit_PurchaseUnit", defaultToReportingUnit_PurchaseUnit)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Searches one vendor's items by searchText and returns a DataSet whose table is named by
        ''' tableName.
        ''' </summary>
        Public Shared Function qryMMSVendorItemPreferred_SearchItem(
            ByVal vendorID As Long,
            ByVal searchText As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSVendorItemPreferred_SearchItem", {New SqlParameter("@vendorID", vendorID), New SqlParameter("@searchText", searchText)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
