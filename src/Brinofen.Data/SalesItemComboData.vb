Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each method wraps one combo stored procedure. Zone and service type are both Integer, and
    ''' different methods take them in different orders. A swapped positional argument therefore
    ''' compiles silently, and named arguments are the simplest guard.
    ''' </summary>
    Public Class SalesItemComboData

        ''' <summary>
        ''' The arguments run comboItemID, salesItemID, serviceTypeID, zoneID.
        ''' qryMMSSalesitemCombo_Insert puts zoneID before serviceTypeID instead.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_CheckExists_Scalar(
            ByVal comboItemID As Long,
            ByVal salesItemID As Long,
            ByVal serviceTypeID As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' As with the other scalar checks, CInt maps a Nothing result to 0 and throws on
            ' DBNull. A 0 here therefore cannot be told apart from an empty result.
            Return CInt(DataUtility.ExecuteScalar("qryMMSSalesItemCombo_CheckExists", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The transaction is not optional here, so every caller must name one explicitly.
        ''' copyFromComboID and copyToComboID are both Long and positional, so swapping them
        ''' compiles and copies in the opposite direction.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_CopyCombo(
            ByVal copyFromComboID As Long,
            ByVal copyToComboID As Long,
            ByVal transaction As SqlTransaction) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_CopyCombo", {
                New SqlParameter("@copyFromComboID", copyFromComboID),
                New SqlParameter("@copyToComboID", copyToComboID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_Delete(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_Delete", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_DeleteAllForSalesItem(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_DeleteAllForSalesItem", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The order here is serviceTypeId then zoneID. This matches CheckExists and
        ''' SelectByComboItemIDAndSalesItemID but not Insert.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_DeleteByComboItemIDAndSalesItemID(
            ByVal comboItemID As Long,
            ByVal salesItemID As Long,
            ByVal serviceTypeId As Integer,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_DeleteByComboItemIDAndSalesItemID", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@serviceTypeId", serviceTypeId),
                New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' salesUnitAmount is a Double sent as a float parameter, so a fraction such as 0.1 is
        ''' carried as a binary approximation, not an exact decimal.
        ''' </summary>
        Public Shared Function qryMMSSalesitemCombo_Insert(
            ByVal comboItemID As Long,
            ByVal salesItemID As Long,
            ByVal salesUnitAmount As Double,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The positional order here is zoneID then serviceTypeID, the reverse of the check,
            ' delete and select methods.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesitemCombo_Insert", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@salesUnitAmount", salesUnitAmount),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_ListByComboItemID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemCombo_ListByComboItemID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' tableName defaults to "table0" and is handed to DataUtility.ExecuteDataSet with the
        ''' optional connection and transaction. Callers that look the table up by name must use the
        ''' same name they passed.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_ListBySalesItemID(
            ByVal salesItemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemCombo_ListBySalesItemID", {New SqlParameter("@salesItemID", salesItemID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_ListBySalesItemIDZoneIDServiceTypeID(
            ByVal comboItemID As Long,
            ByVal zoneID As Integer,
            ByVal serviceTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemCombo_ListBySalesItemIDZoneIDServiceTypeID", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@zoneID", zoneID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_ListIngredients_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemCombo_ListIngredients", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_ListZonesServiceTypes(
            ByVal comboItemID As Long,
            ByVal entityID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemCombo_ListZonesServiceTypes", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSSalesItemCombo_ListZonesServiceTypes_Reader(
            ByVal id As Long,
            ByVal entityID As Long,
            ByVal serviceTypeID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSSalesItemCombo_ListZonesServiceTypes", {
                New SqlParameter("@id", id),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceTypeID", serviceTypeID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This uses the same key set and order as DeleteByComboItemIDAndSalesItemID, with
        ''' serviceTypeId before zoneID, and returns the rows in a DataSet.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_SelectByComboItemIDAndSalesItemID(
            ByVal comboItemID As Long,
            ByVal salesItemID As Long,
            ByVal serviceTypeId As Integer,
            ByVal zoneID As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSSalesItemCombo_SelectByComboItemIDAndSalesItemID", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@serviceTypeId", serviceTypeId),
                New SqlParameter("@zoneID", zoneID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The procedure receives both the new zoneId and serviceTypeID and the old pair. A caller
        ''' editing zone or service type passes the values loaded before the edit as the old pair.
        ''' When neither changes, it passes the same values twice.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_UpdateByComboItemIDAndSalesItemID(
            ByVal comboItemID As Long,
            ByVal saleSItemID As Long,
            ByVal salesUnitAmount As Double,
            ByVal zoneId As Integer,
            ByVal serviceTypeID As Integer,
            ByVal oldServiceTypeID As Integer,
            ByVal oldZoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The old pair is sent in the order service type then zone, which is the reverse of
            ' the new pair's order. All four values are Integer.
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_UpdateByComboItemIDAndSalesItemID", {
                New SqlParameter("@comboItemID", comboItemID),
                New SqlParameter("@saleSItemID", saleSItemID),
                New SqlParameter("@salesUnitAmount", salesUnitAmount),
                New SqlParameter("@zoneId", zoneId),
                New SqlParameter("@serviceTypeID", serviceTypeID),
                New SqlParameter("@oldServiceTypeID", oldServiceTypeID),
                New SqlParameter("@oldZoneID", oldZoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only the combo key is sent, with no cost values. That is the difference from
        ''' qryMMSCombo_UpdateCost below, where the caller supplies totalCost.
        ''' </summary>
        Public Shared Function qryMMSSalesItemCombo_UpdateCostByComboID(
            ByVal comboItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSSalesItemCombo_UpdateCostByComboID", {New SqlParameter("@comboItemID", comboItemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryItemPricesList_ByItemID(
            ByVal comboId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryItemPricesList_ByItemID", {New SqlParameter("@comboId", comboId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' totalCost is a Double sent as float. The total is worked out by the caller, not here.
        ''' </summary>
        Public Shared Function qryMMSCombo_UpdateCost(
            ByVal comboId As Long,
            ByVal totalCost As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSCombo_UpdateCost", {New SqlParameter("@comboId", comboId), New SqlParameter("@totalCost", totalCost)}, Nothing, transaction)
        End Function
    End Class

End Namespace
