Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Operations

    ''' <summary>
    ''' Inserts one check-list row for a link and an entity through the
    ''' qryRENVATECTransactionCheckList_InsertByTypeByLink command and returns the Long that the
    ''' command gives back as its scalar. The optional transaction lets the insert join work the
    ''' caller has already opened.
    ''' </summary>
    Public Class TransactionCheckListRepository

        Public Shared Function qryRENVATECTransactionCheckList_InsertByTypeByLink_Scalar(
            ByVal checkListType As String,
            ByVal linkID As Long,
            ByVal entityID As Long,
            ByVal statusValue As Integer,
            ByVal comment As String,
            ByVal checkedBy As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng turns a Nothing scalar into 0 and throws InvalidCastException on DBNull.
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECTransactionCheckList_InsertByTypeByLink", {
                New SqlParameter("@checkListType", checkListType),
                New SqlParameter("@linkID", linkID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@statusValue", statusValue),
                New SqlParameter("@comment", comment),
                New SqlParameter("@checkedBy", checkedBy)}, Nothing, transaction))
        End Function
    End Class

End Namespace
