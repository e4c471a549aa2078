Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Passes each entity sales item command to DataUtility together with a matching SqlParameter
    ''' array. This covers copying between entities, inserts, updates, cost and tax code writes, and
    ''' filtered lists. Writes use ExecuteNonQuery with an optional transaction and timeout and
    ''' return its Integer. Lists come back either as DataSets, whose table is named by tableName
    ''' (default table0), or as IDataReaders. SQL parameter types follow the .NET argument types:
    ''' Long IDs go as bigint, Integer flags as int, Decimal prices as decimal and String searches
    ''' as nvarchar. Several methods differ from one another only in the command name or one extra
    ''' filter parameter.
    ''' </summary>
    Public Class EntitySalesItemData

        ''' <summary>
        ''' Sends source and target entity IDs as bigint. Both are Long, so reversing the From and
        ''' To arguments compiles silently and sends each ID under the other's name.
        ''' </summary>
        Public Shared Function qryRENVATEC_EntitySalesItem_ClonePOSDepartmentID(
            ByVal entityIDFrom As Long,
            ByVal entityIDTo As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_EntitySalesItem_ClonePOSDepartmentID", {New SqlParameter("@entityIDFrom", entityIDFrom), New SqlParameter("@entityIDTo", entityIDTo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes exactly the same two parameters as the previous method; only the command name
        ''' differs.
        ''' </summary>
        Public Shared Function qryRENVATEC_EntitySalesItem_ClonePOSDepartmentIDandSalesPrice(
            ByVal entityIDFrom As Long,
            ByVal entityIDTo As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATEC_EntitySalesItem_ClonePOSDepartmentIDandSalesPrice", {New SqlParameter("@entityIDFrom", entityIDFrom), New SqlParameter("@entityIDTo", entityIDTo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Only the sales item ID is sent. No entity ID is passed, so any expansion across entities
        ''' happens inside the database command.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_InsertByItem(
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_InsertByItem", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' inUse, taxable and waste are Integer, so they go as int rather than bit. salesUnitPrice
        ''' is Decimal and goes as a decimal parameter.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_InsertForImport(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal salesUnitPrice As Decimal,
            ByVal inUse As Integer,
            ByVal taxable As Integer,
            ByVal waste As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_InsertForImport", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@salesUnitPrice", salesUnitPrice),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@waste", waste)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' inUseOnly and brandID are Integer filters sent as int alongside the searchStr string.
        ''' The result is a DataSet whose table is named by tableName.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByEntityIDBySearch(
            ByVal entityID As Long,
            ByVal inUseOnly As Integer,
            ByVal brandID As Integer,
            ByVal searchStr As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListByEntityIDBySearch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@inUseOnly", inUseOnly),
                New SqlParameter("@brandID", brandID),
                New SqlParameter("@searchStr", searchStr)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Uses the same inUseOnly and brandID filters as the search list, but scoped by groupID
        ''' instead of a search string.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByEntityIDGroupID(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal inUseOnly As Integer,
            ByVal brandID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListByEntityIDGroupID", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@inUseOnly", inUseOnly),
                New SqlParameter("@brandID", brandID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns a DataSet for one entity and sales item pair. The reader method below takes the
        ''' same two IDs.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByEntityIDItemID(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListByEntityIDItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Opens a reader for the same entity and item pair, which should be disposed once read.
        ''' Readers here accept no timeout.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByEntityIDSalesItemID_Reader(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntitySalesItem_ListByEntityIDSalesItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same two parameters as the previous reader but to a different command name.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByEntityIDSalesItemIDForPOS_Reader(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntitySalesItem_ListByEntityIDSalesItemIDForPOS", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemCode is a String search value sent as nvarchar, and groupID restricts the search to
        ''' one group.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByGroupSearch(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListByGroupSearch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Adds a String type parameter to the group search, so both strings go as nvarchar.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListByGroupSearchType(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal itemCode As String,
            ByVal type As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListByGroupSearchType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@itemCode", itemCode),
                New SqlParameter("@type", type)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Searches without a group: only the entity ID and itemCode are sent.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListBySearch(
            ByVal entityID As Long,
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListBySearch", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Searches without a group but with the extra String type filter.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_ListBySearchType(
            ByVal entityID As Long,
            ByVal itemCode As String,
            ByVal type As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItem_ListBySearchType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@itemCode", itemCode),
                New SqlParameter("@type", type)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECEntitySalesItem_ListForProjection_Reader(
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntitySalesItem_ListForProjection", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The parameter order here is inUse, waste, tax, whereas InsertForImport uses inUse,
        ''' taxable, waste. Callers passing arguments positionally must follow each signature,
        ''' because swapping two Integers compiles silently.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_Update(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal salesUnitPrice As Decimal,
            ByVal inUse As Integer,
            ByVal waste As Integer,
            ByVal tax As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@salesUnitPrice", salesUnitPrice),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@waste", waste),
                New SqlParameter("@tax", tax)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Identifies rows by sales item ID and countryCode rather than by entity ID. inUse goes as
        ''' int and countryCode as nvarchar.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_UpdateInUseBySalesItemID(
            ByVal salesItemId As Long,
            ByVal inUse As Integer,
            ByVal countryCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_UpdateInUseBySalesItemID", {
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@countryCode", countryCode)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends only the new price for one entity and item pair. None of the inUse, waste or tax
        ''' values that Update sends are included.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItem_UpdateSalesUnitPrice(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal salesUnitPrice As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItem_UpdateSalesUnitPrice", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@salesUnitPrice", salesUnitPrice)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' costDate is a Date and goes as datetime, costType goes as int and salesCost as decimal.
        ''' All five values travel in a single call.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemCost_InsertUpdate(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal costDate As Date,
            ByVal costType As Integer,
            ByVal salesCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItemCost_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@costDate", costDate),
                New SqlParameter("@costType", costType),
                New SqlParameter("@salesCost", salesCost)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' entityID is an Integer here, so it goes as int rather than the bigint used for Long
        ''' entity IDs elsewhere. taxCodeID and salesItemIDString are Strings, with the latter
        ''' carrying the item IDs as a single value. deleteAll and serviceTypeID go as int.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_AddTaxCode(
            ByVal entityID As Integer,
            ByVal taxCodeID As String,
            ByVal salesItemIDString As String,
            ByVal deleteAll As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItemTaxCode_AddTaxCode", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@taxCodeID", taxCodeID),
                New SqlParameter("@salesItemIDString", salesItemIDString),
                New SqlParameter("@deleteAll", deleteAll),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends only the entity ID as int and the tax code as nvarchar; no sales item list is
        ''' involved.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_AlterTaxCode(
            ByVal entityID As Integer,
            ByVal taxCodeID As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItemTaxCode_AlterTaxCode", {New SqlParameter("@entityID", entityID), New SqlParameter("@taxCodeID", taxCodeID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns the tax totals for one entity and sales item pair as a DataSet.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_GetTotalTax(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItemTaxCode_GetTotalTax", {New SqlParameter("@entityID", entityID), New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Works like GetTotalTax but adds one int serviceTypeID filter.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_GetTotalTaxByServiceType(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntitySalesItemTaxCode_GetTotalTaxByServiceType", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' salesItemID is an Integer here, so it goes as int, unlike the Long salesItemID used
        ''' elsewhere in this class.
        ''' </summary>
        Public Shared Function qryRENVATECEntitySalesItemTaxCode_InsertNewSalesItem(
            ByVal salesItemID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntitySalesItemTaxCode_InsertNewSalesItem", {New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
