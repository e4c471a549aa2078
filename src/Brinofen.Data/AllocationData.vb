Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class AllocationData

        ''' <summary>
        ''' Reports back through two channels. The Integer from DataUtility.ExecuteNonQuery is
        ''' returned unchanged, and existanceCommentInfo is overwritten with the procedure's output
        ''' text.
        ''' </summary>
        Public Shared Function qryRENVATECAllocation_CheckAllocationExists(
            ByVal entityId As Long,
            ByVal vendorItemCode As String,
            ByVal allocationStart As Date,
            ByVal allocationEnd As Date,
            ByRef existanceCommentInfo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Size -1 is the SqlClient marker for a MAX-length value, so output text of any length
            ' fits. SqlClient rejects an output string parameter whose size is left at zero.
            Dim existanceCommentInfoParameter As New SqlParameter("@existanceCommentInfo", existanceCommentInfo) With {.Direction = ParameterDirection.Output, .Size = -1}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECAllocation_CheckAllocationExists", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorItemCode", vendorItemCode),
                New SqlParameter("@allocationStart", allocationStart),
                New SqlParameter("@allocationEnd", allocationEnd),
                existanceCommentInfoParameter}, Nothing, transaction)
            ' This is read only after the call returns, and a database NULL becomes Nothing. If
            ' the call throws, this line never runs and the caller's string keeps its old value.
            existanceCommentInfo = If(IsDBNull(existanceCommentInfoParameter.Value), Nothing, existanceCommentInfoParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Sends the seven values in one call and returns DataUtility's Integer unchanged.
        ''' allocationQuantity is a Double, so a fractional quantity such as 2.5 reaches the
        ''' procedure as is.
        ''' </summary>
        Public Shared Function qryRENVATECAllocation_InsertAllocation(
            ByVal storeNumber As String,
            ByVal entityId As Long,
            ByVal vendorItemCode As String,
            ByVal allocationQuantity As Double,
            ByVal allocationFrequency As Integer,
            ByVal allocationStart As Date,
            ByVal allocationEnd As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECAllocation_InsertAllocation", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@vendorItemCode", vendorItemCode),
                New SqlParameter("@allocationQuantity", allocationQuantity),
                New SqlParameter("@allocationFrequency", allocationFrequency),
                New SqlParameter("@allocationStart", allocationStart),
                New SqlParameter("@allocationEnd", allocationEnd)}, Nothing, transaction)
        End Function
    End Class

End Namespace
