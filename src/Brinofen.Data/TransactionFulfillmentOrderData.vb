Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionFulfillmentOrderData

        Public Function qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder(ByVal transactionSupplyOrderID As Long, ByRef functionReturnValue As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim functionReturnValueParameter As New SqlParameter("@functionReturnValue", functionReturnValue) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_CreateFromSupplyOrder", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID), functionReturnValueParameter}, Nothing, transaction)
            functionReturnValue = If(IsDBNull(functionReturnValueParameter.Value), Nothing, functionReturnValueParameter.Value)
            Return result
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_GetByTransactionSupplyOrderID_Reader(ByVal transactionSupplyOrderID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionFulfillmentOrder_GetByTransactionSupplyOrderID", {New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_Insert(ByVal fulfillmentCentreID As Object, ByVal transactionSupplyOrderID As Object, ByVal createDate As Object, ByVal fulfillmentStatus As Object, ByVal approveDate As Object, ByVal approveBy As Object, ByVal releaseDate As Object, ByVal releaseBy As Object, ByVal pickDate As Object, ByVal pickBy As Object, ByVal packDate As Object, ByVal packBy As Object, ByVal dispatchDate As Object, ByVal dispatchBy As Object, ByVal requiredPickDate As Object, ByVal requiredPackDate As Object, ByVal requiredDispatchDate As Object, ByVal transactionFulfillmentOrderID As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_Insert", {New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID), New SqlParameter("@createDate", createDate), New SqlParameter("@fulfillmentStatus", fulfillmentStatus), New SqlParameter("@approveDate", approveDate), New SqlParameter("@approveBy", approveBy), New SqlParameter("@releaseDate", releaseDate), New SqlParameter("@releaseBy", releaseBy), New SqlParameter("@pickDate", pickDate), New SqlParameter("@pickBy", pickBy), New SqlParameter("@packDate", packDate), New SqlParameter("@packBy", packBy), New SqlParameter("@dispatchDate", dispatchDate), New SqlParameter("@dispatchBy", dispatchBy), New SqlParameter("@requiredPickDate", requiredPickDate), New SqlParameter("@requiredPackDate", requiredPackDate), New SqlParameter("@requiredDispatchDate", requiredDispatchDate), New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_Update(ByVal transactionFulfillmentOrderID As Object, ByVal fulfillmentCentreID As Object, ByVal transactionSupplyOrderID As Object, ByVal createDate As Object, ByVal fulfillmentStatus As Object, ByVal rejectDate As Object, ByVal rejectBy As Object, ByVal approveDate As Object, ByVal approveBy As Object, ByVal releaseDate As Object, ByVal releaseBy As Object, ByVal pickDate As Object, ByVal pickBy As Object, ByVal packDate As Object, ByVal packBy As Object, ByVal dispatchDate As Object, ByVal dispatchBy As Object, ByVal requiredPickDate As Object, ByVal requiredPackDate As Object, ByVal requiredDispatchDate As Object, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_Update", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID), New SqlParameter("@fulfillmentCentreID", fulfillmentCentreID), New SqlParameter("@transactionSupplyOrderID", transactionSupplyOrderID), New SqlParameter("@createDate", createDate), New SqlParameter("@fulfillmentStatus", fulfillmentStatus), New SqlParameter("@rejectDate", rejectDate), New SqlParameter("@rejectBy", rejectBy), New SqlParameter("@approveDate", approveDate), New SqlParameter("@approveBy", approveBy), New SqlParameter("@releaseDate", releaseDate), New SqlParameter("@releaseBy", releaseBy), New SqlParameter("@pickDate", pickDate), New SqlParameter("@pickBy", pickBy), New SqlParameter("@packDate", packDate), New SqlParameter("@packBy", packBy), New SqlParameter("@dispatchDate", dispatchDate), New SqlParameter("@dispatchBy", dispatchBy), New SqlParameter("@requiredPickDate", requiredPickDate), New SqlParameter("@requiredPackDate", requiredPackDate), New SqlParameter("@requiredDispatchDate", requiredDispatchDate)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates(ByVal transactionFulfillmentOrderID As Integer, ByVal requiredPickDate As Date, ByVal requiredPackDate As Date, ByVal requiredDispatchDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFulfillmentOrder_UpdateRequiredDates", {New SqlParameter("@transactionFulfillmentOrderID", transactionFulfillmentOrderID), New SqlParameter("@requiredPickDate", requiredPickDate), New SqlParameter("@requiredPackDate", requiredPackDate), New SqlParameter("@requiredDispatchDate", requiredDispatchDate)}, Nothing, transaction)
        End Function
    End Module

End Namespace
