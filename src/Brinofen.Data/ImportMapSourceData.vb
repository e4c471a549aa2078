Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless wrappers around stored procedures. Every method builds a SqlParameter array, hands
    ''' it with the procedure name to DataUtility, and returns that helper's result unchanged, so no
    ''' connection, command or cached value lives in this class. Most calls are scoped by the pair
    ''' importMapSourceID and importEntityID, and the optional transaction lets several of them run
    ''' inside one caller-owned SqlTransaction.
    ''' </summary>
    Public Class ImportMapSourceData

        ''' <summary>
        ''' The result is the procedure's scalar converted with CBool: for example 1 gives True, 0
        ''' gives False, and any other nonzero number also gives True.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEmployees_CheckExists_Scalar(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceEmployeeCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            ' CBool turns a Nothing result into False, so a query that yields no row reads as not
            ' existing, while a DBNull result throws InvalidCastException. A Nothing
            ' sourceEmployeeCode leaves that parameter's Value null, and ADO.NET then omits it
            ' from the call, so the procedure's own default applies or the call fails.
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECImportMapSourceEmployees_CheckExists", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceEmployeeCode", sourceEmployeeCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The keys are typed Object so a caller can pass DBNull.Value to send an explicit SQL
        ''' NULL. Each parameter's SqlDbType is inferred from the runtime value, so a Long becomes
        ''' BigInt and a String becomes NVarChar.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEmployees_Delete(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceEmployeeCode As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout is forwarded unchanged to DataUtility.ExecuteNonQuery. The methods in this
            ' class that take no timeout rely on that helper's own default.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEmployees_Delete", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceEmployeeCode", sourceEmployeeCode)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The existence check and this insert are separate calls. To make both see the same data,
        ''' pass the same SqlTransaction to each.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEmployees_Insert(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceEmployeeCode As Object,
            ByVal userID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Each @-name must match a parameter declared by the procedure. Renaming one here
            ' without changing the procedure breaks the call at run time, not at compile time.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEmployees_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceEmployeeCode", sourceEmployeeCode),
                New SqlParameter("@userID", userID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the write methods, the keys are typed Long, so neither filter can be null or
        ''' DBNull and both are always sent as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEmployees_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The reader comes back open. The caller should read it and dispose it promptly,
            ' because an open SqlDataReader keeps its connection busy for other commands unless
            ' multiple active result sets are enabled.
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceEmployees_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three key values as Delete, and userID is the only other value sent.
        ''' Insert has the identical parameter list, so the two differ only in which procedure runs.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEmployees_Update(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceEmployeeCode As Object,
            ByVal userID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Passing Nothing for an argument sends no value for that parameter rather than NULL.
            ' Use DBNull.Value when the procedure should receive NULL.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEmployees_Update", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceEmployeeCode", sourceEmployeeCode),
                New SqlParameter("@userID", userID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Same check as for employees, but the third key is a source store number passed as a
        ''' String. A value such as "0042" therefore keeps its leading zeros in the NVarChar
        ''' parameter.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEntity_CheckExists_Scalar(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceStoreNumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            ' Any scalar CBool accepts works here, such as a bit, a count (3 gives True) or the
            ' string "True". A string like "yes" throws InvalidCastException.
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECImportMapSourceEntity_CheckExists", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceStoreNumber", sourceStoreNumber)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Removes the mapping identified by the key triple. Insert and Update send the same triple
        ''' plus entityID.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEntity_Delete(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceStoreNumber As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEntity_Delete", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceStoreNumber", sourceStoreNumber)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' entityID is the target paired with sourceStoreNumber. All four parameters are always
        ''' added to the array, even when some of them hold DBNull.Value.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEntity_Insert(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceStoreNumber As Object,
            ByVal entityID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The timeout reaches only DataUtility.ExecuteNonQuery. A slow insert inside a
            ' caller's transaction still holds that transaction's locks until the caller commits
            ' or rolls back.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEntity_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceStoreNumber", sourceStoreNumber),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Uses the same key pair as the Employees and Jobs selects, so one map source and import
        ''' entity can be read across all three mappings within a single transaction.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEntity_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceEntity_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The parameter list is identical to Insert's, so the key triple plus entityID must be
        ''' supplied even when only entityID is meant to change.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceEntity_Update(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceStoreNumber As Object,
            ByVal entityID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceEntity_Update", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceStoreNumber", sourceStoreNumber),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the Employees, Entity and Jobs deletes, it takes Long keys and no timeout, so
        ''' DataUtility's default timeout applies and a NULL key cannot be sent.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceInstance_Delete(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceInstance_Delete", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The keys are Object here although Delete and Select take Long, so this call can carry
        ''' DBNull.Value for any of its three values.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceInstance_Insert(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal entityID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceInstance_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns rows for every pair the procedure lists, not for one importMapSourceID and
        ''' importEntityID.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceInstance_ListAllMapSourceIDImportEntityID_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' An empty SqlParameter array is passed instead of Nothing, so the helper still
            ' receives a parameter collection, but it contains no inputs.
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceInstance_ListAllMapSourceIDImportEntityID", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECImportMapSourceInstance_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The filter pair is typed Long, so an ID such as 12 is sent as BigInt 12 and never as
            ' NULL.
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceInstance_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The Item, ItemGroup and ItemSubGroup mappings have only Get readers and Insert wrappers
        ''' in this class.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceItem_Get_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceItem_Get", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Strongly typed, unlike the Employees and Jobs inserts. A source identifier such as
        ''' "SKU-7" is sent as NVarChar and a target itemID such as 1201 as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceItem_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceItemID As String,
            ByVal itemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' If sourceItemID is Nothing, its parameter Value stays null and ADO.NET leaves it out
            ' of the call instead of sending NULL.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceItem_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceItemID", sourceItemID),
                New SqlParameter("@itemID", itemID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceItemGroup_Get_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceItemGroup_Get", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as the Item insert: a String source group identifier paired with a Long
        ''' itemGroupID. The timeout is forwarded to DataUtility.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceItemGroup_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceItemGroupID As String,
            ByVal itemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceItemGroup_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceItemGroupID", sourceItemGroupID),
                New SqlParameter("@itemGroupID", itemGroupID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceItemSubGroup_Get_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceItemSubGroup_Get", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Follows the ItemGroup pattern one level down, sending a String source subgroup
        ''' identifier and a Long itemSubGroupID under the same key pair.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceItemSubGroup_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceItemSubGroupID As String,
            ByVal itemSubGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceItemSubGroup_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceItemSubGroupID", sourceItemSubGroupID),
                New SqlParameter("@itemSubGroupID", itemSubGroupID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The third key here is a source job code. No trimming or case change happens before it is
        ''' sent, so "J1" and "J1 " are passed as different values.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceJobs_CheckExists_Scalar(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceJobCode As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            ' As with the other existence checks, a Nothing result reads as False and a DBNull
            ' result throws during the CBool conversion.
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECImportMapSourceJobs_CheckExists", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceJobCode", sourceJobCode)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' The Object keys accept DBNull.Value. Whether that deletes anything depends on how the
        ''' procedure compares NULL.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceJobs_Delete(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceJobCode As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceJobs_Delete", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceJobCode", sourceJobCode)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' jobID is the target paired with sourceJobCode. Calling this when the job's existence
        ''' check is True and calling Update otherwise is up to the caller; nothing here enforces
        ''' it.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceJobs_Insert(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceJobCode As Object,
            ByVal jobID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceJobs_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceJobCode", sourceJobCode),
                New SqlParameter("@jobID", jobID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceJobs_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceJobs_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The key triple and jobID match Insert's parameter list one for one, so the same argument
        ''' values can go to either method.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceJobs_Update(
            ByVal importMapSourceID As Object,
            ByVal importEntityID As Object,
            ByVal sourceJobCode As Object,
            ByVal jobID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceJobs_Update", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceJobCode", sourceJobCode),
                New SqlParameter("@jobID", jobID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The sales mappings, namely SalesItem, SalesItemCategory, SalesItemDepartment and
        ''' SalesItemGroup, have only Insert and Select wrappers here. Existing rows can be found
        ''' only by reading the Select reader.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSalesItem_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceSalesItemID As String,
            ByVal salesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceSalesItem_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceSalesItemID", sourceSalesItemID),
                New SqlParameter("@salesItemID", salesItemID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The returned reader covers one map source and import entity pair. Each sales Select in
        ''' this class takes exactly this pair and nothing else.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSalesItem_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceSalesItem_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECImportMapSourceSalesItemCategory_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceSalesItemCategoryID As String,
            ByVal itemSalesCategoryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceSalesItemCategory_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceSalesItemCategoryID", sourceSalesItemCategoryID),
                New SqlParameter("@itemSalesCategoryID", itemSalesCategoryID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceSalesItemCategory_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceSalesItemCategory_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECImportMapSourceSalesItemDepartment_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceSalesItemDepartmentID As String,
            ByVal salesItemDeptID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceSalesItemDepartment_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceSalesItemDepartmentID", sourceSalesItemDepartmentID),
                New SqlParameter("@salesItemDeptID", salesItemDeptID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceSalesItemDepartment_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceSalesItemDepartment_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends a String source group identifier and a Long salesItemGroupID under the shared key
        ''' pair, with the optional timeout forwarded to DataUtility.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSalesItemGroup_Insert(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            ByVal sourceSalesItemGroupID As String,
            ByVal salesItemGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceSalesItemGroup_Insert", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID),
                New SqlParameter("@sourceSalesItemGroupID", sourceSalesItemGroupID),
                New SqlParameter("@salesItemGroupID", salesItemGroupID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECImportMapSourceSalesItemGroup_Select_Reader(
            ByVal importMapSourceID As Long,
            ByVal importEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceSalesItemGroup_Select", {
                New SqlParameter("@importMapSourceID", importMapSourceID),
                New SqlParameter("@importEntityID", importEntityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The only existence check not scoped by importMapSourceID and importEntityID: it looks up
        ''' a source system by its name alone.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSystem_CheckExists_Scalar(
            ByVal sourceSystemName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
            ' A Nothing name is not sent at all, so the result then depends on the procedure's
            ' default for @sourceSystemName or ends in an error.
            Return CBool(DataUtility.ExecuteScalar("qryRENVATECImportMapSourceSystem_CheckExists", {New SqlParameter("@sourceSystemName", sourceSystemName)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Links a source system name to an importMapSourceID. Both values are Object, so
        ''' DBNull.Value may be passed for either.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSystem_Insert(
            ByVal sourceSystemName As Object,
            ByVal importMapSourceID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Unlike most inserts in this class, it takes no timeout, so DataUtility's default
            ' applies.
            Return DataUtility.ExecuteNonQuery("qryRENVATECImportMapSourceSystem_Insert", {
                New SqlParameter("@sourceSystemName", sourceSystemName),
                New SqlParameter("@importMapSourceID", importMapSourceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Like the Instance list, it takes no filter and returns every row the procedure yields.
        ''' The caller owns the open reader.
        ''' </summary>
        Public Shared Function qryRENVATECImportMapSourceSystem_SelectAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECImportMapSourceSystem_SelectAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
