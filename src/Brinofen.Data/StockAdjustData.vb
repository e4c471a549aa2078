Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Static wrappers over the stock-adjustment stored procedures. Each method builds a fixed
    ''' SqlParameter array and hands it to DataUtility along with the caller's optional transaction.
    ''' The procedure matches the parameters by name, so their order in the array does not matter.
    ''' Callers can make several of these calls part of one unit of work by passing the same
    ''' transaction to each.
    ''' </summary>
    Public Class StockAdjustData

        ''' <summary>
        ''' The reader is returned open and is not closed here. The caller owns it and must dispose
        ''' it, for example with a Using block as TablePurgeInfoRepository does.
        ''' </summary>
        Public Shared Function qryRENVATECStockAdjust_BOMSelect_Reader(
            ByVal itemID As Long,
            ByVal itemCost As Decimal,
            ByVal groupId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Each parameter's SQL type is inferred from its .NET type, so itemCost goes out as a
            ' decimal and itemID and groupId as 64-bit integers.
            Return DataUtility.ExecuteReader("qryRENVATECStockAdjust_BOMSelect", {
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemCost", itemCost),
                New SqlParameter("@groupId", groupId)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECStockAdjust_Select(
            ByVal entityId As Long,
            ByVal itemID As Long,
            ByVal itemCost As Decimal,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Runs the same procedure with the same three parameters as
            ' qryRENVATECStockAdjust_Select_Reader. The difference is that this variant fills a
            ' DataSet, whose result table is named by tableName ("table0" unless the caller picks
            ' another).
            Return DataUtility.ExecuteDataSet("qryRENVATECStockAdjust_Select", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemCost", itemCost)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECStockAdjust_Select_Reader(
            ByVal entityId As Long,
            ByVal itemID As Long,
            ByVal itemCost As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same call as the DataSet variant above, except that no connection or table name can
            ' be given, and Nothing is passed ahead of the transaction.
            Return DataUtility.ExecuteReader("qryRENVATECStockAdjust_Select", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@itemID", itemID),
                New SqlParameter("@itemCost", itemCost)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECStockAdjust_SelectItem_ForWaste(
            ByVal entityID As Long,
            ByVal groupID As Integer,
            ByVal subGroupID As Integer,
            ByVal waste As Boolean,
            ByVal canSample As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' groupID and subGroupID are Integer while entityID is Long, so they go out as 32-bit
            ' rather than 64-bit values. waste and canSample are sent as booleans.
            Return DataUtility.ExecuteDataSet("qryRENVATECStockAdjust_SelectItem_ForWaste", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@subGroupID", subGroupID),
                New SqlParameter("@waste", waste),
                New SqlParameter("@canSample", canSample)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECStockAdjust_SelectItem_ForWasteByEntityIDItemID_Reader(
            ByVal entityID As Long,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Calls its own procedure keyed by entity and item, rather than the group and
            ' sub-group filters used by the listing above.
            Return DataUtility.ExecuteReader("qryRENVATECStockAdjust_SelectItem_ForWasteByEntityIDItemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemID", itemID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
