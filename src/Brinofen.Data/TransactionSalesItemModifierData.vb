Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers for modifier links between a sales item and a parent item. They follow the same
    ''' insert, IsChild and IsParent_Scalar pattern as the combo methods in
    ''' TransactionSalesItemData, with every id typed Long and an optional SqlTransaction forwarded
    ''' on each call.
    ''' </summary>
    Public Class TransactionSalesItemModifierData

        Public Shared Function qryMMSTransactionSalesItemModifier_Insert(
            ByVal transactionSalesItemId As Long,
            ByVal parentId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesItemModifier_Insert", {
                New SqlParameter("@transactionSalesItemId", transactionSalesItemId),
                New SqlParameter("@parentId", parentId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionSalesItemModifier_IsChild(
            ByVal transactionSalesItemID As Long,
            ByRef parentID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The output parameter is built from parentID's current Long value only so that
            ' SqlParameter infers BigInt. With Direction Output, the command writes the parent id
            ' back into it.
            Dim parentIDParameter As New SqlParameter("@parentID", parentID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSalesItemModifier_IsChild", {
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                parentIDParameter}, Nothing, transaction)
            ' The If expression has type Object. Assigning Nothing to the Long parentID gives 0,
            ' so a NULL output reads back as 0, and any other value is converted to Long on
            ' assignment.
            parentID = If(IsDBNull(parentIDParameter.Value), Nothing, parentIDParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' CLng turns a Nothing scalar into 0 and throws InvalidCastException on DBNull.Value.
        ''' </summary>
        Public Shared Function qryMMSTransactionSalesItemModifier_IsParent_Scalar(
            ByVal transactionSalesItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryMMSTransactionSalesItemModifier_IsParent", {New SqlParameter("@transactionSalesItemID", transactionSalesItemID)}, Nothing, transaction))
        End Function
    End Class

End Namespace
