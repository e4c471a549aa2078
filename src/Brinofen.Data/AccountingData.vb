Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers, one for each stored procedure of the same name; each builds its
    ''' SqlParameter array and hands it to DataUtility. The _Reader methods return the IDataReader
    ''' from DataUtility.ExecuteReader, and the caller disposes it once read. InsertUpdate and
    ''' Insert methods convert ExecuteScalar's result with CInt, Delete methods return
    ''' ExecuteNonQuery's result as it is, and DataSet methods forward tableName, connection,
    ''' transaction and timeout. The SQL type of each parameter follows the .NET type of its value:
    ''' Integer goes as Int, Long as BigInt, Short as SmallInt, String as NVarChar and Decimal as
    ''' Decimal.
    ''' </summary>
    Public Class AccountingData

        ''' <summary>
        ''' Takes no parameters, but an empty SqlParameter array is still passed.
        ''' </summary>
        Public Shared Function qryMMSAccountClasses_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Nothing goes in the connection slot of ExecuteReader; the reader methods accept only
            ' a transaction, never a connection of their own.
            Return DataUtility.ExecuteReader("qryMMSAccountClasses_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same parameterless reader call as the account-class list; none of the _Reader methods
        ''' can set a timeout.
        ''' </summary>
        Public Shared Function qryMMSAccountInventoryMappings_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountInventoryMappings_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSAccountMappings_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountMappings_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Together with the three list readers above, differs only in the procedure name.
        ''' </summary>
        Public Shared Function qryMMSAccountSalesItemMappings_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountSalesItemMappings_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' accSystem is a String, so it goes as NVarChar sized to the text; a Nothing value leaves
        ''' the parameter without a value, so the procedure's declared default is used, or the call
        ''' fails if the procedure has none.
        ''' </summary>
        Public Shared Function qryMMSAccSystem_GetByAccSystem_Reader(
            ByVal accSystem As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccSystem_GetByAccSystem", {New SqlParameter("@accSystem", accSystem)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form of qryMMSAccSystem_ListAll; unlike APTermsData it forwards a timeout.
        ''' </summary>
        Public Shared Function qryMMSAccSystem_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' tableName, connection, transaction and timeout are passed by position, so their
            ' order must match ExecuteDataSet's parameters.
            Return DataUtility.ExecuteDataSet("qryMMSAccSystem_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Reader form of the same procedure, for callers that read rows one at a time instead of
        ''' filling a DataSet; it takes no tableName, connection or timeout.
        ''' </summary>
        Public Shared Function qryMMSAccSystem_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccSystem_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both values are Integer, so both go as Int; mxAccountUsageMask is passed whole, and how
        ''' its bits select accounts is left to the procedure.
        ''' </summary>
        Public Shared Function qryMMSChartOfAccounts_ListAllWithDefaults_Reader(
            ByVal entityId As Integer,
            ByVal mxAccountUsageMask As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSChartOfAccounts_ListAllWithDefaults", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@mxAccountUsageMask", mxAccountUsageMask)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same parameters and types as qryMMSChartOfAccounts_ListAllWithDefaults, sent to the
        ''' ByEntityId procedure instead.
        ''' </summary>
        Public Shared Function qryMMSChartOfAccounts_ListAllWithDefaultsByEntityId_Reader(
            ByVal entityId As Integer,
            ByVal mxAccountUsageMask As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSChartOfAccounts_ListAllWithDefaultsByEntityId", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@mxAccountUsageMask", mxAccountUsageMask)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every value is typed Object, so each parameter's SQL type follows the runtime type of
        ''' what the caller passes, and DBNull.Value can be passed to send NULL.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccountMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal accountMappingID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountKey3 As Object,
            ByVal accountKey4 As Object,
            ByVal accountKey5 As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' CInt works on whatever ExecuteScalar returns: an Integer 7 stays 7, a Decimal 12.5
            ' becomes 12 because VB rounds halves to even, a string "7" becomes 7, a Long above
            ' 2,147,483,647 throws OverflowException, Nothing gives 0, and DBNull.Value throws
            ' InvalidCastException.
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemAccountMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accountMappingID", accountMappingID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountKey3", accountKey3),
                New SqlParameter("@accountKey4", accountKey4),
                New SqlParameter("@accountKey5", accountKey5)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' accSystemId is an Integer here, so it goes as Int, while the ListBy methods below send
        ''' accSystemID as a Long, that is as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccountMapping_ListByAccSystem_Reader(
            ByVal accSystemId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemAccountMapping_ListByAccSystem", {New SqlParameter("@accSystemId", accSystemId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityAccSystemAccountMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemAccountMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Object-typed like the account mapping upsert, but with discountTypeID and the Additional
        ''' name and number in place of accountKey3 to accountKey5.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemDiscountTypeMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal discountTypeID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemDiscountTypeMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@discountTypeID", discountTypeID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters discount-type mappings by the two ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemDiscountTypeMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemDiscountTypeMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the accounting system as its text code, not as its id, together with a Long
        ''' exportEntityID.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemInventory_GetGroupMapping_Reader(
            ByVal accSystem As String,
            ByVal exportEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemInventory_GetGroupMapping", {New SqlParameter("@accSystem", accSystem), New SqlParameter("@exportEntityID", exportEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same two parameters as the group mapping reader, sent to the sub-group procedure.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemInventory_GetSubGroupMapping_Reader(
            ByVal accSystem As String,
            ByVal exportEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemInventory_GetSubGroupMapping", {New SqlParameter("@accSystem", accSystem), New SqlParameter("@exportEntityID", exportEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the upserts, calls ExecuteNonQuery and returns its result unconverted; a Nothing
        ''' key leaves that parameter to the procedure's default, while DBNull.Value sends NULL.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemInventoryMapping_Delete(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal inventoryMappingID As Object,
            ByVal inventoryCategoryID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The timeout goes after the transaction, as in every write method here.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAccSystemInventoryMapping_Delete", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@inventoryMappingID", inventoryMappingID),
                New SqlParameter("@inventoryCategoryID", inventoryCategoryID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Eight Object values in the order of the procedure's parameters; the result goes through
        ''' CInt as in the other upserts, so a DBNull scalar throws.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemInventoryMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal inventoryMappingID As Object,
            ByVal inventoryCategoryID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemInventoryMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@inventoryMappingID", inventoryMappingID),
                New SqlParameter("@inventoryCategoryID", inventoryCategoryID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        Public Shared Function qryMMSEntityAccSystemInventoryMappings_ListByExportEntityIDAndAccSystemIDAndInventoryMappingID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal inventoryMappingID As Short,
            ByVal itemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' A Short of 12 is sent as SmallInt 12; a caller holding an Integer 40000 must convert
            ' it to Short first, and that conversion overflows.
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemInventoryMappings_ListByExportEntityIDAndAccSystemIDAndInventoryMappingID", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@inventoryMappingID", inventoryMappingID),
                New SqlParameter("@itemGroupID", itemGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Job upsert with the same seven-value Object shape as the payment-type and vendor
        ''' upserts, keyed by jobID.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemJobMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal jobID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemJobMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@jobID", jobID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters job mappings by the two ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemJobMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemJobMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityID goes as BigInt and accountName as NVarChar sized to its text.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemLabourJobTypeMapping_ListJobIDsByAccountName_Reader(
            ByVal entityID As Long,
            ByVal accountName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemLabourJobTypeMapping_ListJobIDsByAccountName", {New SqlParameter("@entityID", entityID), New SqlParameter("@accountName", accountName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other upserts these three values are typed, not Object: accountMappingID goes
        ''' as BigInt and the mapping and its description as NVarChar, and no export entity or
        ''' accounting system is sent.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemOtherMappings_InsertUpdate(
            ByVal accountMappingID As Long,
            ByVal accountMapping As String,
            ByVal accountMappingDesc As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Three parameters instead of the usual seven or eight; the result still goes through
            ' CInt.
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemOtherMappings_InsertUpdate", {
                New SqlParameter("@accountMappingID", accountMappingID),
                New SqlParameter("@accountMapping", accountMapping),
                New SqlParameter("@accountMappingDesc", accountMappingDesc)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters by export entity and accounting system ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemOtherMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemOtherMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Payment-type upsert; as with every Object-typed upsert, Nothing leaves a parameter unset
        ''' so the procedure's default applies, while DBNull.Value sends NULL.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemPaymentTypeMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal paymentTypeID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemPaymentTypeMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@paymentTypeID", paymentTypeID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters payment-type mappings by the two ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemPaymentTypeMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemPaymentTypeMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same pair as the inventory group readers: the accounting system code as text
        ''' and the export entity as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemSalesitem_GetDepartmentMapping_Reader(
            ByVal accSystem As String,
            ByVal exportEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemSalesitem_GetDepartmentMapping", {New SqlParameter("@accSystem", accSystem), New SqlParameter("@exportEntityID", exportEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same eight-value shape as the inventory upsert, with the sales-item mapping and category
        ''' ids in place of the inventory ones.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemSalesItemMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal salesItemMappingID As Object,
            ByVal salesItemCategoryID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemSalesItemMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@salesItemMappingID", salesItemMappingID),
                New SqlParameter("@salesItemCategoryID", salesItemCategoryID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' salesItemMappingID is a Short, so it goes as SmallInt and cannot exceed 32767; the other
        ''' three ids go as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemSalesItemMappings_ListByExportEntityIDAndAccSystemIDAndSalesItemMappingIDAndSalesItemGroupID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal salesItemMappingID As Short,
            ByVal salesItemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The group id goes under @salesItemGroupID here, while the inventory reader names its
            ' group parameter @itemGroupID.
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemSalesItemMappings_ListByExportEntityIDAndAccSystemIDAndSalesItemMappingIDAndSalesItemGroupID", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@salesItemMappingID", salesItemMappingID),
                New SqlParameter("@salesItemGroupID", salesItemGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' itemMappingLevel goes as text (NVarChar) and itemMappingType as Int.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemTaxMapping_GetByMappingType_Reader(
            ByVal itemMappingLevel As String,
            ByVal itemMappingType As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemTaxMapping_GetByMappingType", {
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@itemMappingType", itemMappingType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every value is typed: itemMappingLevel goes as Int here, while the tax readers send it
        ''' as text; the ids go as BigInt, and taxRate goes as Decimal, so a rate such as 0.0825
        ''' stays exact instead of becoming a binary float.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemTaxMapping_InsertUpdate(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal itemMappingLevel As Integer,
            ByVal itemMappingID As Long,
            ByVal taxZoneDesc As String,
            ByVal accountName As String,
            ByVal accountNumber As String,
            ByVal taxTypeID As Long,
            ByVal taxRate As Decimal,
            ByVal taxMappingTypeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Ten parameters, the most of any method here; because the text values are typed
            ' String, a caller cannot pass DBNull.Value, and Nothing leaves those parameters to
            ' the procedure's default.
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemTaxMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@itemMappingID", itemMappingID),
                New SqlParameter("@taxZoneDesc", taxZoneDesc),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@taxTypeID", taxTypeID),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@taxMappingTypeID", taxMappingTypeID)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Five filters: two ids as BigInt, the mapping level as text, the mapping type as Int and
        ''' the tax zone description as NVarChar.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemTaxMapping_SelectAll_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal itemMappingLevel As String,
            ByVal taxMappingType As Integer,
            ByVal taxZoneDesc As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemTaxMapping_SelectAll", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@itemMappingLevel", itemMappingLevel),
                New SqlParameter("@taxMappingType", taxMappingType),
                New SqlParameter("@taxZoneDesc", taxZoneDesc)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Vendor upsert with the same seven Object values as the payment-type upsert, keyed by
        ''' vendorID.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemVendorMapping_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal accSystemID As Object,
            ByVal vendorID As Object,
            ByVal accountName As Object,
            ByVal accountNumber As Object,
            ByVal accountNameAdditional As Object,
            ByVal accountNumberAdditional As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSEntityAccSystemVendorMapping_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@accountName", accountName),
                New SqlParameter("@accountNumber", accountNumber),
                New SqlParameter("@accountNameAdditional", accountNameAdditional),
                New SqlParameter("@accountNumberAdditional", accountNumberAdditional)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters vendor mappings by the two ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemVendorMappings_ListByExportEntityIDAndAccSystemID_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityAccSystemVendorMappings_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Deletes by four Object keys, including entityID, and like the inventory delete returns
        ''' ExecuteNonQuery's result without CInt.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_Delete(
            ByVal exportEntityID As Object,
            ByVal entityID As Object,
            ByVal accSystemID As Object,
            ByVal accountClassID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' A DBNull.Value key is sent as SQL NULL rather than left out.
            Return DataUtility.ExecuteNonQuery("qryMMSExportEntityAccSystemAccountClass_Delete", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accountClassID", accountClassID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Delete without an account class; the three ids are Long and go as BigInt.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_DeleteByStore(
            ByVal exportEntityID As Long,
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Only three keys, all typed Long, so none of them can be sent as NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSExportEntityAccSystemAccountClass_DeleteByStore", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Insert-only counterpart of the InsertUpdate below, taking the same five Object values;
        ''' the scalar goes through CInt.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_Insert(
            ByVal exportEntityID As Object,
            ByVal entityID As Object,
            ByVal accSystemID As Object,
            ByVal accountClassID As Object,
            ByVal accountCode As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSExportEntityAccSystemAccountClass_Insert", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accountClassID", accountClassID),
                New SqlParameter("@accountCode", accountCode)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Same five values as the Insert, sent to the InsertUpdate procedure.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_InsertUpdate(
            ByVal exportEntityID As Object,
            ByVal entityID As Object,
            ByVal accSystemID As Object,
            ByVal accountClassID As Object,
            ByVal accountCode As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryMMSExportEntityAccSystemAccountClass_InsertUpdate", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accountClassID", accountClassID),
                New SqlParameter("@accountCode", accountCode)}, Nothing, transaction, timeout))
        End Function

        ''' <summary>
        ''' Filters by the two ids, both sent as BigInt.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_ListEntity_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Sends @accSystemId in this casing, as
            ' qryMMSEntityAccSystemAccountMapping_ListByAccSystem does.
            Return DataUtility.ExecuteReader("qryMMSExportEntityAccSystemAccountClass_ListEntity", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemId", accSystemId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Filters by user only; the user id goes as BigInt.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClass_ListExportEntityAccSystems_Reader(
            ByVal userID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSExportEntityAccSystemAccountClass_ListExportEntityAccSystems", {New SqlParameter("@userID", userID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form with filters: the two ids go as BigInt, and tableName, connection,
        ''' transaction and timeout are forwarded to ExecuteDataSet.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndAccSystemID(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndAccSystemID", {New SqlParameter("@exportEntityID", exportEntityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Three ids go as BigInt and accountClassID as Int; these are the same four keys that the
        ''' Delete method takes as Object.
        ''' </summary>
        Public Shared Function qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndEntityIDAndAccSystemIDAndAccountClassID_Reader(
            ByVal exportEntityID As Long,
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            ByVal accountClassID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSExportEntityAccSystemAccountClasses_ListByExportEntityIDAndEntityIDAndAccSystemIDAndAccountClassID", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accountClassID", accountClassID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
