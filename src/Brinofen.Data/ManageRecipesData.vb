Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers, each passing one fixed procedure name and its arguments as named
    ''' SqlParameters to DataUtility.ExecuteDataSet and returning that DataSet unchanged. tableName
    ''' defaults to table0, and connection and transaction default to Nothing, so a caller that
    ''' wants the query to share its own connection or transaction must pass them explicitly.
    ''' </summary>
    Public Class ManageRecipesData

        ''' <summary>
        ''' Both keys are Long, so each SqlParameter built from them infers a 64-bit SQL integer
        ''' type from the value.
        ''' </summary>
        Public Shared Function qryMMSEntityItem_ListByGroupForDDL(
            ByVal entityID As Long,
            ByVal groupID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityItem_ListByGroupForDDL", {New SqlParameter("@entityID", entityID), New SqlParameter("@groupID", groupID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' itemCode is bound as a parameter value, not concatenated into command text, so search
        ''' text containing quotes reaches the procedure as plain data.
        ''' </summary>
        Public Shared Function qryMMSEntitySalesItem_ListByGroupSearch(
            ByVal entityID As Long,
            ByVal groupID As Long,
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntitySalesItem_ListByGroupSearch", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@groupID", groupID),
                New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntitySalesItem_ListBySearch(
            ByVal entityID As Long,
            ByVal itemCode As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntitySalesItem_ListBySearch", {New SqlParameter("@entityID", entityID), New SqlParameter("@itemCode", itemCode)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_ListByGroupByEntityForDDL(
            ByVal iD As Long,
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItem_ListByGroupByEntityForDDL", {New SqlParameter("@iD", iD), New SqlParameter("@entityID", entityID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_SelectByInventoryItem(
            ByVal entityId As Long,
            ByVal itemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItem_SelectByInventoryItem", {New SqlParameter("@entityId", entityId), New SqlParameter("@itemID", itemID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItem_SelectBySalesItem(
            ByVal entityId As Long,
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItem_SelectBySalesItem", {New SqlParameter("@entityId", entityId), New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes no filters, so it passes an empty parameter array rather than Nothing; only the
        ''' table name, connection and transaction vary.
        ''' </summary>
        Public Shared Function qryMMSSalesItemGroup_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemGroup_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
