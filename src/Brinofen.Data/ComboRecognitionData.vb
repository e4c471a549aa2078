Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Thin wrappers over stored procedures for combo add-in items, combo recognition rows and
    ''' combo replace items. Each shared function names one procedure and wraps its arguments in
    ''' SqlParameter objects, whose names must match the procedure's parameters. It then hands them
    ''' to DataUtility. An optional SqlTransaction lets several of these calls commit or roll back
    ''' together.
    ''' </summary>
    Public Class ComboRecognitionData

        ''' <summary>
        ''' Deletes one add-in item by its key. The timeout is forwarded to DataUtility, and the
        ''' Integer that DataUtility returns is passed back unchanged.
        ''' </summary>
        Public Shared Function qryMMSComboAddInItem_DeleteByComboAddInItemID(
            ByVal comboAddInItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSComboAddInItem_DeleteByComboAddInItemID", {New SqlParameter("@comboAddInItemID", comboAddInItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Opens a reader over the add-in items for one polled data translation. No timeout is
        ''' forwarded for reader calls. Nothing here closes the returned reader, so closing it is
        ''' left to the caller.
        ''' </summary>
        Public Shared Function qryMMSComboAddInItem_GetByPolledDataTranslation_Reader(
            ByVal polledDataTranslationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSComboAddInItem_GetByPolledDataTranslation", {New SqlParameter("@polledDataTranslationID", polledDataTranslationID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The caller supplies the key comboAddInItemID here, and the non-query result comes back.
        ''' The replace-item and recognition inserts differ: they return a scalar from the
        ''' procedure.
        ''' </summary>
        Public Shared Function qryMMSComboAddInItem_Insert(
            ByVal addInItemPLU As String,
            ByVal description As String,
            ByVal polledDataTranslationID As Long,
            ByVal comboAddInItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSComboAddInItem_Insert", {
                New SqlParameter("@addInItemPLU", addInItemPLU),
                New SqlParameter("@description", description),
                New SqlParameter("@polledDataTranslationID", polledDataTranslationID),
                New SqlParameter("@comboAddInItemID", comboAddInItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Fills a DataSet with the combo tree for one salesItemID and posConfigId. The rows land
        ''' in a table named by tableName, which is "table0" when omitted. This is the only method
        ''' in the class that accepts a caller's connection.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_ComboTree(
            ByVal salesItemID As Long,
            ByVal posConfigId As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECComboRecognition_ComboTree", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@posConfigId", posConfigId)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes one recognition row by its own key, and the DataUtility result is forwarded as
        ''' is.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_Delete(
            ByVal comboRecognitionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECComboRecognition_Delete", {New SqlParameter("@comboRecognitionID", comboRecognitionID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' salesItemList travels as a single string parameter, so any splitting or matching of the
        ''' items happens inside the procedure. The reader stays open until the caller closes it.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_GetCombo_Reader(
            ByVal salesItemList As String,
            ByVal posConfigID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECComboRecognition_GetCombo", {New SqlParameter("@salesItemList", salesItemList), New SqlParameter("@posConfigID", posConfigID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the procedure's scalar result converted with CInt, not an affected-row count.
        ''' CInt throws OverflowException if that value exceeds the Integer range. quantity stays
        ''' Decimal all the way into its parameter.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_Insert(
            ByVal comboPartPLU As String,
            ByVal comboMappingID As Long,
            ByVal comboPartDescription As String,
            ByVal quantity As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECComboRecognition_Insert", {
                New SqlParameter("@comboPartPLU", comboPartPLU),
                New SqlParameter("@comboMappingID", comboMappingID),
                New SqlParameter("@comboPartDescription", comboPartDescription),
                New SqlParameter("@quantity", quantity)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Lists recognition rows under one combo mapping, using the same comboMappingID that
        ''' qryRENVATECComboRecognition_Insert takes.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_ListByComboMappingID_Reader(
            ByVal comboMappingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECComboRecognition_ListByComboMappingID", {New SqlParameter("@comboMappingID", comboMappingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Pairs one replace item key with a salesItemList string of the kind
        ''' qryRENVATECComboRecognition_GetCombo_Reader takes. Both are sent as plain parameters, so
        ''' the procedure decides how they are matched.
        ''' </summary>
        Public Shared Function qryRENVATECComboRecognition_MatchedComboItems_Reader(
            ByVal comboReplaceItemID As Long,
            ByVal salesItemList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECComboRecognition_MatchedComboItems", {
                New SqlParameter("@comboReplaceItemID", comboReplaceItemID),
                New SqlParameter("@salesItemList", salesItemList)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Copies the replace items selected by salesItemID and posConfigID onto
        ''' copyToPolledDataTranslationID in a single procedure call. Passing a transaction lets the
        ''' copy roll back with the surrounding work.
        ''' </summary>
        Public Shared Function qryRENVATECComboReplaceItem_CopyFromExisting(
            ByVal salesItemID As Long,
            ByVal posConfigID As Integer,
            ByVal copyToPolledDataTranslationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECComboReplaceItem_CopyFromExisting", {
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@posConfigID", posConfigID),
                New SqlParameter("@copyToPolledDataTranslationID", copyToPolledDataTranslationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Deletes one replace item by its own key.
        ''' </summary>
        Public Shared Function qryRENVATECComboReplaceItem_Delete(
            ByVal comboReplaceItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECComboReplaceItem_Delete", {New SqlParameter("@comboReplaceItemID", comboReplaceItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Removes replace items by their polled data translation rather than by their own key, so
        ''' one call can affect several rows.
        ''' </summary>
        Public Shared Function qryRENVATECComboReplaceItem_DeleteByPolledDataTranslation(
            ByVal polledDataTranslationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECComboReplaceItem_DeleteByPolledDataTranslation", {New SqlParameter("@polledDataTranslationID", polledDataTranslationID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Like qryRENVATECComboRecognition_Insert, this returns the CInt of the procedure's scalar
        ''' result, so the value depends on what the procedure selects.
        ''' </summary>
        Public Shared Function qryRENVATECComboReplaceItem_Insert(
            ByVal pluToReplace As String,
            ByVal description As String,
            ByVal polledDataTranslationID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECComboReplaceItem_Insert", {
                New SqlParameter("@pluToReplace", pluToReplace),
                New SqlParameter("@description", description),
                New SqlParameter("@polledDataTranslationID", polledDataTranslationID)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Reader keyed by the same salesItemID and posConfigID pair that
        ''' qryRENVATECComboReplaceItem_CopyFromExisting uses to choose its source rows.
        ''' </summary>
        Public Shared Function qryRENVATECComboReplaceItem_ListBySalesItemPosConfig_Reader(
            ByVal salesItemID As Long,
            ByVal posConfigID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECComboReplaceItem_ListBySalesItemPosConfig", {New SqlParameter("@salesItemID", salesItemID), New SqlParameter("@posConfigID", posConfigID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
