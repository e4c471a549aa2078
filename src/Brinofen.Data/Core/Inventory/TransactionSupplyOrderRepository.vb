Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Inventory

    ''' <summary>
    ''' Clone helpers for supply orders, their details, credit notes and credit note details; the
    ''' credit note clones convert to Long with CLng, and the others return the raw scalar as
    ''' Object.
    ''' </summary>
    Public Class TransactionSupplyOrderRepository

        ''' <summary>
        ''' Sends both the new applyDate and the originalApplyDate with the source id; the caller
        ''' must convert the Object result itself.
        ''' </summary>
        Public Shared Function CloneSupplyOrder_Scalar(
            ByVal id As Long,
            ByVal applyDate As Date,
            ByVal originalApplyDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("CloneSupplyOrder", {
                New SqlParameter("@id", id),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@originalApplyDate", originalApplyDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes both the source id and a newId, so a target id must already exist before this
        ''' call.
        ''' </summary>
        Public Shared Function CloneSupplyOrderCreditNote_Scalar(
            ByVal id As Long,
            ByVal newId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng turns a Nothing result into 0 and throws InvalidCastException on DBNull.
            Return CLng(DataUtility.ExecuteScalar("CloneSupplyOrderCreditNote", {New SqlParameter("@id", id), New SqlParameter("@newId", newId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Takes three ids, identifying the credit note, the supply order detail and the credit
        ''' note detail.
        ''' </summary>
        Public Shared Function CloneSupplyOrderCreditNoteDetail_Scalar(
            ByVal creditNoteId As Long,
            ByVal transactionSupplyOrderDetailId As Long,
            ByVal transactionSupplyOrderCreditNoteDetailId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("CloneSupplyOrderCreditNoteDetail", {
                New SqlParameter("@creditNoteId", creditNoteId),
                New SqlParameter("@transactionSupplyOrderDetailId", transactionSupplyOrderDetailId),
                New SqlParameter("@transactionSupplyOrderCreditNoteDetailId", transactionSupplyOrderCreditNoteDetailId)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Takes id, oldId and a detail id, and returns the scalar uncast, like
        ''' CloneSupplyOrder_Scalar.
        ''' </summary>
        Public Shared Function CloneSupplyOrderDetail_Scalar(
            ByVal id As Long,
            ByVal oldId As Long,
            ByVal transactionSupplyOrderDetailId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("CloneSupplyOrderDetail", {
                New SqlParameter("@id", id),
                New SqlParameter("@oldId", oldId),
                New SqlParameter("@transactionSupplyOrderDetailId", transactionSupplyOrderDetailId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
