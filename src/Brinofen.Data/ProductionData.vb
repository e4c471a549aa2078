Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Creates, lists, completes and re-dates production orders through DataUtility, and each order
    ''' is created from a fulfillment order detail. Writes take an optional transaction so they can
    ''' be grouped with other changes. Production and required-date updates return the
    ''' ExecuteNonQuery Integer, while creation returns the raw scalar Object.
    ''' </summary>
    Public Class ProductionData

        Public Shared Function qryMMSTransactionProductionOrder_InsertFromFulfillmentOrderDetail_Scalar(
            ByVal transactionFulfillmentOrderDetailId As Long,
            ByVal quantity As Double,
            ByVal entityID As Object,
            ByVal fullName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Because entityID is typed Object, a caller can pass DBNull.Value to send SQL NULL,
            ' whereas Nothing leaves the parameter unsupplied. quantity goes as float, so 2.5
            ' arrives as 2.5 with no rounding. The scalar is returned uncast, so the caller must
            ' convert it.
            Return DataUtility.ExecuteScalar("qryMMSTransactionProductionOrder_InsertFromFulfillmentOrderDetail", {
                New SqlParameter("@transactionFulfillmentOrderDetailId", transactionFulfillmentOrderDetailId),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fullName", fullName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionProductionOrder_ListByFulfillmentOrderID_Reader(
            ByVal transactionFulfillmentOrderId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The fulfillment order id goes as bigint, and the caller must close the returned
            ' reader.
            Return DataUtility.ExecuteReader("qryMMSTransactionProductionOrder_ListByFulfillmentOrderID", {New SqlParameter("@transactionFulfillmentOrderId", transactionFulfillmentOrderId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionProductionOrder_Produce(
            ByVal transactionProductionOrderId As Long,
            ByVal fullName As String,
            ByVal applyDate As Date,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' fullName, applyDate and entityId are sent with the order id. An unset applyDate
            ' (DateTime.MinValue) is outside the SQL datetime range and fails when sent. Here
            ' entityId is a Long, so unlike in the insert no NULL can be passed.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionProductionOrder_Produce", {
                New SqlParameter("@transactionProductionOrderId", transactionProductionOrderId),
                New SqlParameter("@fullName", fullName),
                New SqlParameter("@applyDate", applyDate),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionProductionOrder_UpdateRequiredDate(
            ByVal transactionProductionOrderId As Long,
            ByVal requiredDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Only the order id and the new date are sent, and the same datetime range limit
            ' applies to requiredDate.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionProductionOrder_UpdateRequiredDate", {New SqlParameter("@transactionProductionOrderId", transactionProductionOrderId), New SqlParameter("@requiredDate", requiredDate)}, Nothing, transaction)
        End Function

    End Class

End Namespace
