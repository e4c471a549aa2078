Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Most methods take Object arguments, so callers can pass DBNull.Value for SQL NULL. The SQL
    ''' type of each value is inferred from the runtime value that arrives, not from a declared
    ''' type.
    ''' </summary>
    Public Class RoyaltyGroupData

        ''' <summary>
        ''' Looks up by both ids together. The caller must dispose the returned reader.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRoyaltyGroup_GetByEntityIDRoyaltyGroupID_Reader(
            ByVal entityID As Long,
            ByVal royaltyGroupID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityRoyaltyGroup_GetByEntityIDRoyaltyGroupID", {New SqlParameter("@entityID", entityID), New SqlParameter("@royaltyGroupID", royaltyGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Each value's SQL type comes from its runtime type: a Decimal amount becomes decimal, a
        ''' Double becomes Float, an Integer becomes Int. Nothing is not the same as DBNull.Value,
        ''' because SqlClient treats a parameter whose Value is Nothing as not supplied.
        ''' entityRoyaltyGroupID comes last here and first in the Update method. Because binding is
        ''' by name, this ordering is harmless.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRoyaltyGroup_InsertFull(
            ByVal entityID As Object,
            ByVal royaltyGroupID As Object,
            ByVal fixedAdfundAmount As Object,
            ByVal fixedServiceFeeAmount As Object,
            ByVal variableAdfundAmount As Object,
            ByVal variableServiceFeeAmount As Object,
            ByVal entityRoyaltyGroupID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityRoyaltyGroup_InsertFull", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@royaltyGroupID", royaltyGroupID),
                New SqlParameter("@fixedAdfundAmount", fixedAdfundAmount),
                New SqlParameter("@fixedServiceFeeAmount", fixedServiceFeeAmount),
                New SqlParameter("@variableAdfundAmount", variableAdfundAmount),
                New SqlParameter("@variableServiceFeeAmount", variableServiceFeeAmount),
                New SqlParameter("@entityRoyaltyGroupID", entityRoyaltyGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Carries the same seven names as InsertFull, so one set of values can feed either call.
        ''' Only the query name and the position of the id differ.
        ''' </summary>
        Public Shared Function qryRENVATECEntityRoyaltyGroup_Update(
            ByVal entityRoyaltyGroupID As Object,
            ByVal entityID As Object,
            ByVal royaltyGroupID As Object,
            ByVal fixedAdfundAmount As Object,
            ByVal fixedServiceFeeAmount As Object,
            ByVal variableAdfundAmount As Object,
            ByVal variableServiceFeeAmount As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityRoyaltyGroup_Update", {
                New SqlParameter("@entityRoyaltyGroupID", entityRoyaltyGroupID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@royaltyGroupID", royaltyGroupID),
                New SqlParameter("@fixedAdfundAmount", fixedAdfundAmount),
                New SqlParameter("@fixedServiceFeeAmount", fixedServiceFeeAmount),
                New SqlParameter("@variableAdfundAmount", variableAdfundAmount),
                New SqlParameter("@variableServiceFeeAmount", variableServiceFeeAmount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns ExecuteNonQuery's Integer unchanged. The id is Object, so its SQL type follows
        ''' whatever value is passed.
        ''' </summary>
        Public Shared Function qryRENVATECItemRoyaltyGroup_Delete(
            ByVal itemRoyaltyGroupID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemRoyaltyGroup_Delete", {New SqlParameter("@itemRoyaltyGroupID", itemRoyaltyGroupID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a String, while Insert and Update take Object for the same value. Here the value
        ''' is always sent as NVarChar; the Object versions send whatever type the runtime value
        ''' has.
        ''' </summary>
        Public Shared Function qryRENVATECItemRoyaltyGroup_GetByItemRoyaltyGroup_Reader(
            ByVal itemRoyaltyGroup As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECItemRoyaltyGroup_GetByItemRoyaltyGroup", {New SqlParameter("@itemRoyaltyGroup", itemRoyaltyGroup)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemRoyaltyGroup_Insert(
            ByVal itemRoyaltyGroup As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemRoyaltyGroup_Insert", {New SqlParameter("@itemRoyaltyGroup", itemRoyaltyGroup)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECItemRoyaltyGroup_ListALL_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Passes an empty array, so the call carries zero parameters. The caller must dispose
            ' the reader.
            Return DataUtility.ExecuteReader("qryRENVATECItemRoyaltyGroup_ListALL", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Binds the id and the group text by name. Both are Object, so either may be DBNull.Value.
        ''' </summary>
        Public Shared Function qryRENVATECItemRoyaltyGroup_Update(
            ByVal itemRoyaltyGroupID As Object,
            ByVal itemRoyaltyGroup As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECItemRoyaltyGroup_Update", {
                New SqlParameter("@itemRoyaltyGroupID", itemRoyaltyGroupID),
                New SqlParameter("@itemRoyaltyGroup", itemRoyaltyGroup)}, Nothing, transaction)
        End Function
    End Class

End Namespace
