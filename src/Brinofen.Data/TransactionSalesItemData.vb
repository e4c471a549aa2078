Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers, each around a single DataUtility call, for sales item rows and their combo
    ''' and cost records. Reader variants return an IDataReader and DataSet variants return a filled
    ''' DataSet, and every method forwards an optional SqlTransaction. Most parameters are typed
    ''' Object, so SqlParameter infers the database type from whatever runtime value the caller
    ''' passes on each call. For example, a Long becomes BigInt, a String becomes NVarChar and a
    ''' Date becomes DateTime.
    ''' </summary>
    Public Class TransactionSalesItemData

        ''' <summary>
        ''' CBool turns the scalar into a Boolean. A nonzero number gives True, while 0 or a Nothing
        ''' result gives False. A DBNull.Value result makes CBool throw InvalidCastException, so the
        ''' check relies on the command returning a non-NULL value.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_CheckInventoryProcessed_Scalar(
            ByVal transactionSalesItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECTransactionSalesItem_CheckInventoryProcessed", {New SqlParameter("@transactionSalesItemId", transactionSalesItemId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' ID is Object, so its database type follows the runtime value, for example BigInt for a
        ''' Long or Int for an Integer. The return value is the ExecuteNonQuery result as
        ''' DataUtility reports it.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_Delete(
            ByVal ID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItem_Delete", {New SqlParameter("@ID", ID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader wrapper keyed by a Long systemTransactionID. Nothing in this method closes the
        ''' returned IDataReader, so the caller must close or dispose it once it has read the rows.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_GetByTransactionID_Reader(
            ByVal systemTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItem_GetByTransactionID", {New SqlParameter("@systemTransactionID", systemTransactionID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The table name is fixed as "table0" and Nothing is passed for the connection, unlike the
        ''' DataSet wrappers below that let a caller choose both.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID(
            ByVal TransactionSalesItemID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID", {New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID)}, "table0", Nothing, transaction)
        End Function

        ''' <summary>
        ''' Runs the same command name with the same single parameter as the DataSet version above,
        ''' but through ExecuteReader. The two differ only in how the rows come back, and here the
        ''' caller must close the reader.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID_Reader(
            ByVal TransactionSalesItemID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItem_GetByTransactionSalesItemID", {New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The Long entity id and the two Date bounds become BigInt and DateTime parameters. The
        ''' optional table name, connection and transaction go straight to ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_GetGroupSalesByEntityDateRange(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesItem_GetGroupSalesByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes only the entity id, typed as Object. It returns a DataSet whose table carries the
        ''' name given in tableName, which is "table0" when omitted.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_GetLastPolledDate(
            ByVal EntityID As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesItem_GetLastPolledDate", {New SqlParameter("@EntityID", EntityID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Every argument is Object and is forwarded unchanged as one named parameter, so nothing
        ''' here converts or defaults a value. The caller must supply each one, including every
        ''' update flag together with its date. Each parameter's database type is inferred from the
        ''' runtime type of the value passed, so passing a String where a number is expected yields
        ''' an NVarChar parameter.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_Insert_POS(
            ByVal EntityID As Object,
            ByVal EntityTypeID As Object,
            ByVal OwnerEntityID As Object,
            ByVal FiscalYear As Object,
            ByVal StartDate As Object,
            ByVal EndDate As Object,
            ByVal PeriodNo As Object,
            ByVal SalesItemID As Object,
            ByVal Quantity As Object,
            ByVal Sales_Incl_GST As Object,
            ByVal Sales_Excl_GST As Object,
            ByVal GSTRate As Object,
            ByVal ApplyGST As Object,
            ByVal TransactionTime As Object,
            ByVal Status As Object,
            ByVal InventoryUpdate As Object,
            ByVal InventoryUpdateDate As Object,
            ByVal CategorySalesUpdate As Object,
            ByVal CategorySalesUpdateDate As Object,
            ByVal VarianceUpdate As Object,
            ByVal VarianceUpdateDate As Object,
            ByVal MonthName As Object,
            ByVal POSTransactionID As Object,
            ByVal ClerkIDName As Object,
            ByVal RegisterNumber As Object,
            ByVal SalesGeneralUpdate As Object,
            ByVal SalesGeneralUpdateDate As Object,
            ByVal ItemsPerSaleUpdate As Object,
            ByVal ItemsPerSaleUpdateDate As Object,
            ByVal SystemTransactionID As Object,
            ByVal OtherInfo1 As Object,
            ByVal CurrentDayNumber As Object,
            ByVal CurrentShiftNumber As Object,
            ByVal OtherInfo2 As Object,
            ByVal OtherInfo3 As Object,
            ByVal InOutDel As Object,
            ByVal SalesItemType As Object,
            ByVal InventoryLink As Object,
            ByVal InventoryLinkID As Object,
            ByVal ItemSalesCategoryID As Object,
            ByVal BusinessDay As Object,
            ByVal RevenueCentreID As Object,
            ByVal SequenceNo As Object,
            ByVal LocationNumber As Object,
            ByVal TaxCodeId As Object,
            ByVal UsageQuantity As Object,
            ByVal CustomerInformationId As Object,
            ByVal RefundQuantity As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Runs through ExecuteDataSet rather than ExecuteNonQuery, so the caller gets back
            ' whatever result rows the insert command produces, in a table named "table0". The
            ' connection argument is always Nothing here, so only the transaction ties this insert
            ' to other calls.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesItem_Insert_POS", {
                New SqlParameter("@EntityID", EntityID),
                New SqlParameter("@EntityTypeID", EntityTypeID),
                New SqlParameter("@OwnerEntityID", OwnerEntityID),
                New SqlParameter("@FiscalYear", FiscalYear),
                New SqlParameter("@StartDate", StartDate),
                New SqlParameter("@EndDate", EndDate),
                New SqlParameter("@PeriodNo", PeriodNo),
                New SqlParameter("@SalesItemID", SalesItemID),
                New SqlParameter("@Quantity", Quantity),
                New SqlParameter("@Sales_Incl_GST", Sales_Incl_GST),
                New SqlParameter("@Sales_Excl_GST", Sales_Excl_GST),
                New SqlParameter("@GSTRate", GSTRate),
                New SqlParameter("@ApplyGST", ApplyGST),
                New SqlParameter("@TransactionTime", TransactionTime),
                New SqlParameter("@Status", Status),
                New SqlParameter("@InventoryUpdate", InventoryUpdate),
                New SqlParameter("@InventoryUpdateDate", InventoryUpdateDate),
                New SqlParameter("@CategorySalesUpdate", CategorySalesUpdate),
                New SqlParameter("@CategorySalesUpdateDate", CategorySalesUpdateDate),
                New SqlParameter("@VarianceUpdate", VarianceUpdate),
                New SqlParameter("@VarianceUpdateDate", VarianceUpdateDate),
                New SqlParameter("@MonthName", MonthName),
                New SqlParameter("@POSTransactionID", POSTransactionID),
                New SqlParameter("@ClerkIDName", ClerkIDName),
                New SqlParameter("@RegisterNumber", RegisterNumber),
                New SqlParameter("@SalesGeneralUpdate", SalesGeneralUpdate),
                New SqlParameter("@SalesGeneralUpdateDate", SalesGeneralUpdateDate),
                New SqlParameter("@ItemsPerSaleUpdate", ItemsPerSaleUpdate),
                New SqlParameter("@ItemsPerSaleUpdateDate", ItemsPerSaleUpdateDate),
                New SqlParameter("@SystemTransactionID", SystemTransactionID),
                New SqlParameter("@OtherInfo1", OtherInfo1),
                New SqlParameter("@CurrentDayNumber", CurrentDayNumber),
                New SqlParameter("@CurrentShiftNumber", CurrentShiftNumber),
                New SqlParameter("@OtherInfo2", OtherInfo2),
                New SqlParameter("@OtherInfo3", OtherInfo3),
                New SqlParameter("@InOutDel", InOutDel),
                New SqlParameter("@SalesItemType", SalesItemType),
                New SqlParameter("@InventoryLink", InventoryLink),
                New SqlParameter("@InventoryLinkID", InventoryLinkID),
                New SqlParameter("@ItemSalesCategoryID", ItemSalesCategoryID),
                New SqlParameter("@BusinessDay", BusinessDay),
                New SqlParameter("@RevenueCentreID", RevenueCentreID),
                New SqlParameter("@SequenceNo", SequenceNo),
                New SqlParameter("@LocationNumber", LocationNumber),
                New SqlParameter("@TaxCodeId", TaxCodeId),
                New SqlParameter("@UsageQuantity", UsageQuantity),
                New SqlParameter("@CustomerInformationId", CustomerInformationId),
                New SqlParameter("@RefundQuantity", RefundQuantity)}, "table0", Nothing, transaction)
        End Function

        ''' <summary>
        ''' EntityID and TransactionTime are both Object. A Date value for TransactionTime is sent
        ''' as DateTime, whereas a String would be sent as NVarChar. The caller must close the
        ''' returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_ListByEntityIDTransactionTime_Reader(
            ByVal EntityID As Object,
            ByVal TransactionTime As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItem_ListByEntityIDTransactionTime", {New SqlParameter("@EntityID", EntityID), New SqlParameter("@TransactionTime", TransactionTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same entity and date range parameters as the product mix reader below. The
        ''' result comes back as a DataSet with a caller-chosen table name and an optional
        ''' connection.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_ListLastTimeSold(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesItem_ListLastTimeSold", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionSalesItem_MarkInventoryProcessed(
            ByVal transactionSalesItemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItem_MarkInventoryProcessed", {New SqlParameter("@transactionSalesItemId", transactionSalesItemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader whose entity and date range arguments are all Object, so a caller may pass Date
        ''' or String bounds and the parameter types follow. Nothing here closes the returned
        ''' IDataReader.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_ProductMixByCategoryDepartment_Reader(
            ByVal entityID As Object,
            ByVal startDate As Object,
            ByVal endDate As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItem_ProductMixByCategoryDepartment", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by entity and business day rather than a date range. BusinessDay is Object, so its
        ''' SqlDbType depends on the value the caller passes.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_ProductMixForExport_Reader(
            ByVal EntityID As Object,
            ByVal BusinessDay As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItem_ProductMixForExport", {New SqlParameter("@EntityID", EntityID), New SqlParameter("@BusinessDay", BusinessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends only the quantity, the amounts, the status, the update flags with their dates and
        ''' the three OtherInfo fields. Insert-time fields such as entity, period, sales item and
        ''' transaction time are not part of this call's parameters.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItem_Update_POS(
            ByVal ID As Object,
            ByVal Quantity As Object,
            ByVal Sales_Incl_GST As Object,
            ByVal Sales_Excl_GST As Object,
            ByVal Status As Object,
            ByVal InventoryUpdate As Object,
            ByVal InventoryUpdateDate As Object,
            ByVal CategorySalesUpdate As Object,
            ByVal CategorySalesUpdateDate As Object,
            ByVal VarianceUpdate As Object,
            ByVal VarianceUpdateDate As Object,
            ByVal SalesGeneralUpdate As Object,
            ByVal SalesGeneralUpdateDate As Object,
            ByVal ItemsPerSaleUpdate As Object,
            ByVal ItemsPerSaleUpdateDate As Object,
            ByVal OtherInfo1 As Object,
            ByVal OtherInfo2 As Object,
            ByVal OtherInfo3 As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItem_Update_POS", {
                New SqlParameter("@ID", ID),
                New SqlParameter("@Quantity", Quantity),
                New SqlParameter("@Sales_Incl_GST", Sales_Incl_GST),
                New SqlParameter("@Sales_Excl_GST", Sales_Excl_GST),
                New SqlParameter("@Status", Status),
                New SqlParameter("@InventoryUpdate", InventoryUpdate),
                New SqlParameter("@InventoryUpdateDate", InventoryUpdateDate),
                New SqlParameter("@CategorySalesUpdate", CategorySalesUpdate),
                New SqlParameter("@CategorySalesUpdateDate", CategorySalesUpdateDate),
                New SqlParameter("@VarianceUpdate", VarianceUpdate),
                New SqlParameter("@VarianceUpdateDate", VarianceUpdateDate),
                New SqlParameter("@SalesGeneralUpdate", SalesGeneralUpdate),
                New SqlParameter("@SalesGeneralUpdateDate", SalesGeneralUpdateDate),
                New SqlParameter("@ItemsPerSaleUpdate", ItemsPerSaleUpdate),
                New SqlParameter("@ItemsPerSaleUpdateDate", ItemsPerSaleUpdateDate),
                New SqlParameter("@OtherInfo1", OtherInfo1),
                New SqlParameter("@OtherInfo2", OtherInfo2),
                New SqlParameter("@OtherInfo3", OtherInfo3)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the item id, its parent id and three price values for a combo record. All five are
        ''' Object, so a Decimal price is sent as Decimal and a Double price as Float.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCombo_Insert(
            ByVal TransactionSalesItemId As Object,
            ByVal ParentId As Object,
            ByVal CombinedChildPrice As Object,
            ByVal ChildPrice As Object,
            ByVal notionalPrice As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCombo_Insert", {
                New SqlParameter("@TransactionSalesItemId", TransactionSalesItemId),
                New SqlParameter("@ParentId", ParentId),
                New SqlParameter("@CombinedChildPrice", CombinedChildPrice),
                New SqlParameter("@ChildPrice", ChildPrice),
                New SqlParameter("@notionalPrice", notionalPrice)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The answer comes back through the ByRef ParentID, not the return value. The function
        ''' returns the ExecuteNonQuery result, while the parent id is read from an output parameter
        ''' after the call completes.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCombo_IsChild(
            ByVal TransactionSalesItemID As Object,
            ByRef ParentID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is declared BigInt explicitly because no value is given from
            ' which SqlParameter could infer a type. Direction Output lets the command write the
            ' parent id back into it.
            Dim parentIDParameter As New SqlParameter("@ParentID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCombo_IsChild", {
                New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID),
                parentIDParameter}, Nothing, transaction)
            ' A NULL output (DBNull.Value) becomes 0; any other value is converted with CLng. For
            ' example, an output of 1234 sets ParentID to 1234, while an output left NULL sets it
            ' to 0, so a caller reads 0 as no parent id returned.
            ParentID = If(IsDBNull(parentIDParameter.Value), 0, CLng(parentIDParameter.Value))
            Return result
        End Function

        ''' <summary>
        ''' CLng of the scalar gives 0 for a Nothing result and throws InvalidCastException for
        ''' DBNull.Value. Together with IsChild, this lets a caller test either side of a combo link
        ''' for one TransactionSalesItemID.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCombo_IsParent_Scalar(
            ByVal TransactionSalesItemID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECTransactionSalesItemCombo_IsParent", {New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' NotionalCost and NotionalPrice each have their own update wrapper with the same shape:
        ''' the item id plus one Object value, whose database type follows its runtime type.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCombo_UpdateNotionalCost(
            ByVal TransactionSalesItemId As Object,
            ByVal NotionalCost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCombo_UpdateNotionalCost", {
                New SqlParameter("@TransactionSalesItemId", TransactionSalesItemId),
                New SqlParameter("@NotionalCost", NotionalCost)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionSalesItemCombo_UpdateNotionalPrice(
            ByVal TransactionSalesItemId As Object,
            ByVal NotionalPrice As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCombo_UpdateNotionalPrice", {
                New SqlParameter("@TransactionSalesItemId", TransactionSalesItemId),
                New SqlParameter("@NotionalPrice", NotionalPrice)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Insert and UpdateByTransactionSalesItemID below send identical parameters, so the caller
        ''' decides which command to run for a given item's SalesCost.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCost_Insert(
            ByVal TransactionSalesItemID As Object,
            ByVal SalesCost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCost_Insert", {
                New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID),
                New SqlParameter("@SalesCost", SalesCost)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same two parameters as the insert above, sent to the update command instead.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemCost_UpdateByTransactionSalesItemID(
            ByVal TransactionSalesItemID As Object,
            ByVal SalesCost As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemCost_UpdateByTransactionSalesItemID", {
                New SqlParameter("@TransactionSalesItemID", TransactionSalesItemID),
                New SqlParameter("@SalesCost", SalesCost)}, Nothing, transaction)
        End Function
    End Class

End Namespace
