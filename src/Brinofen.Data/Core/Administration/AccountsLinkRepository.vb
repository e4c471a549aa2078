Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Administration

    Public Class AccountsLinkRepository

        ''' <summary>
        ''' The key is a Long, so SqlClient infers BigInt and an ID such as 42 is sent as 42 without
        ''' narrowing. No connection argument is accepted here; only the optional transaction is
        ''' forwarded.
        ''' </summary>
        Public Shared Function AccountsLink_Delete(ByVal accountLinkID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("AccountsLink_Delete", {New SqlParameter("@accountLinkID", accountLinkID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends no filter values at all, so the rows returned are decided entirely by the
        ''' procedure.
        ''' </summary>
        Public Shared Function AccountsLink_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("AccountsLink_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        Public Shared Function AccSystemTaxClass_ListByAccSystemID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("AccSystemTaxClass_ListByAccSystemID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        Public Shared Function EntityAccSystemAccCode_Delete(ByVal id As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("EntityAccSystemAccCode_Delete", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both keys are Long and go out as BigInt in the order entityID, accSystemID. Because they
        ''' share a type, a caller that swaps them still compiles, and only the data written would
        ''' show the mistake.
        ''' </summary>
        Public Shared Function qryMMSEntityAcc_Insert(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAcc_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All thirteen arguments after id are Strings, so the compiler cannot catch a caller who
        ''' passes two account codes or classes in the wrong order.
        ''' </summary>
        Public Shared Function qryMMSEntityAcc_Update(
            ByVal id As Long,
            ByVal salesACC As String,
            ByVal accountsReceivableACC As String,
            ByVal purchasesACC As String,
            ByVal gSTPayableACC As String,
            ByVal accountsPayableACC As String,
            ByVal taxClass As String,
            ByVal taxFreeClass As String,
            ByVal salesAccClass As String,
            ByVal accountsReceivableAccClass As String,
            ByVal purchasesAccClass As String,
            ByVal gSTPayableAccClass As String,
            ByVal accountsPayableAccClass As String,
            ByVal salesTaxClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Inside this array each value sits next to its own @name, so the pairing here is
            ' fixed and any ordering risk lies in the caller's arguments. A String argument cannot
            ' carry DBNull.Value, and a Nothing string leaves the parameter's Value null, which
            ' SqlClient treats as not supplied rather than as SQL NULL.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAcc_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@salesACC", salesACC),
                New SqlParameter("@accountsReceivableACC", accountsReceivableACC),
                New SqlParameter("@purchasesACC", purchasesACC),
                New SqlParameter("@gSTPayableACC", gSTPayableACC),
                New SqlParameter("@accountsPayableACC", accountsPayableACC),
                New SqlParameter("@taxClass", taxClass),
                New SqlParameter("@taxFreeClass", taxFreeClass),
                New SqlParameter("@salesAccClass", salesAccClass),
                New SqlParameter("@accountsReceivableAccClass", accountsReceivableAccClass),
                New SqlParameter("@purchasesAccClass", purchasesAccClass),
                New SqlParameter("@gSTPayableAccClass", gSTPayableAccClass),
                New SqlParameter("@accountsPayableAccClass", accountsPayableAccClass),
                New SqlParameter("@salesTaxClass", salesTaxClass)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityAccSystemAccCode_GetByID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_GetByID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' accNumber is a Long and is sent as BigInt, while accCode, accCategory and accClass are
        ''' sent as NVarChar. An accNumber of 4000 therefore arrives as the number 4000, not as the
        ''' text "4000".
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_Insert(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            ByVal accCode As String,
            ByVal accNumber As Long,
            ByVal accCategory As String,
            ByVal accClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAccSystemAccCode_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@accCode", accCode),
                New SqlParameter("@accNumber", accNumber),
                New SqlParameter("@accCategory", accCategory),
                New SqlParameter("@accClass", accClass)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityAccSystemAccCode_InsertDefault(
            ByVal entityId As Long,
            ByVal accSystemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAccSystemAccCode_InsertDefault", {New SqlParameter("@entityId", entityId), New SqlParameter("@accSystemID", accSystemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSEntityAccSystemAccCode_ListAssetByAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListAssetByAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes the same two keys as the category lists beside it but names a procedure with no
        ''' category in its name; the code applies no filter of its own.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListByAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListByAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The ForDDL variants take exactly the same arguments as the plain lists, so any
        ''' difference in the shape of the returned rows comes from the procedure.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListExpenseByAccSystemIDForDDL(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListExpenseByAccSystemIDForDDL", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same two-key shape as the other lists; entityID must come first, since both arguments
        ''' are Long and a swap would compile.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListLiabilityByAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListLiabilityByAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same arguments as qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemIDForDDL; only the
        ''' named procedure differs.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' ForDDL counterpart of the purchase list, with the same arguments.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemIDForDDL(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListPurchaseByAccSystemIDForDDL", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Last of the two-key list methods; like the rest it returns the procedure's rows in a
        ''' DataSet without filtering them in code.
        ''' </summary>
        Public Shared Function qryMMSEntityAccSystemAccCode_ListSaleByAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccSystemAccCode_ListSaleByAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSEntityAccSystemAccCode_Update(
            ByVal entityAccSystemAccCodeID As Long,
            ByVal accCode As String,
            ByVal accNumber As Long,
            ByVal accCategory As String,
            ByVal accClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' accNumber again goes out as BigInt and the three text fields as NVarChar, matching
            ' the types used by qryMMSEntityAccSystemAccCode_Insert.
            Return DataUtility.ExecuteNonQuery("qryMMSEntityAccSystemAccCode_Update", {
                New SqlParameter("@entityAccSystemAccCodeID", entityAccSystemAccCodeID),
                New SqlParameter("@accCode", accCode),
                New SqlParameter("@accNumber", accNumber),
                New SqlParameter("@accCategory", accCategory),
                New SqlParameter("@accClass", accClass)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAccountsLink_GetByAccountsLinkID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECAccountsLink_GetByAccountsLinkID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike the other methods here whose procedure names end in _Insert, this one runs
        ''' through ExecuteDataSet. Any result set the procedure produces therefore reaches the
        ''' caller as a DataSet instead of an Integer.
        ''' </summary>
        Public Shared Function qryRENVATECAccountsLink_Insert_ACH(
            ByVal linkType As String,
            ByVal financialInstitution As String,
            ByVal userName As String,
            ByVal userID As String,
            ByVal descriptionType As String,
            ByVal bSBNumber As String,
            ByVal bankAccountNumber As String,
            ByVal indicatorType As String,
            ByVal transactionCode As String,
            ByVal bankAccountTitle As String,
            ByVal lodgementReference As String,
            ByVal traceReference As String,
            ByVal remitterName As String,
            ByVal directDebitSystem As String,
            ByVal aCH_ImmedDest As String,
            ByVal aCH_ImmedDestName As String,
            ByVal aCH_ImmedOrig As String,
            ByVal aCH_CompanyID As String,
            ByVal aCH_ODFI As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' All 19 values are Strings, including userID, so each is sent as NVarChar. This keeps
            ' leading zeros in bSBNumber and bankAccountNumber, so "012345" stays "012345" where a
            ' numeric type would store 12345. With so many Strings, argument order is checked only
            ' by the caller.
            Return DataUtility.ExecuteDataSet("qryRENVATECAccountsLink_Insert_ACH", {
                New SqlParameter("@linkType", linkType),
                New SqlParameter("@financialInstitution", financialInstitution),
                New SqlParameter("@userName", userName),
                New SqlParameter("@userID", userID),
                New SqlParameter("@descriptionType", descriptionType),
                New SqlParameter("@bSBNumber", bSBNumber),
                New SqlParameter("@bankAccountNumber", bankAccountNumber),
                New SqlParameter("@indicatorType", indicatorType),
                New SqlParameter("@transactionCode", transactionCode),
                New SqlParameter("@bankAccountTitle", bankAccountTitle),
                New SqlParameter("@lodgementReference", lodgementReference),
                New SqlParameter("@traceReference", traceReference),
                New SqlParameter("@remitterName", remitterName),
                New SqlParameter("@directDebitSystem", directDebitSystem),
                New SqlParameter("@aCH_ImmedDest", aCH_ImmedDest),
                New SqlParameter("@aCH_ImmedDestName", aCH_ImmedDestName),
                New SqlParameter("@aCH_ImmedOrig", aCH_ImmedOrig),
                New SqlParameter("@aCH_CompanyID", aCH_CompanyID),
                New SqlParameter("@aCH_ODFI", aCH_ODFI)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes the same entityID and accSystemID pair as the account-code lists and returns a
        ''' DataSet built by the named procedure.
        ''' </summary>
        Public Shared Function qryRENVATECEntityAcc_GetByEntityIDAccSystemIDForDDL(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECEntityAcc_GetByEntityIDAccSystemIDForDDL", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
