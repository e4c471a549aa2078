Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class SupplyOrderData

        Public Shared Function qryRENVATECSupplyOrder_CheckWeekReceived(
            ByVal entityId As Long,
            ByVal endDate As Date,
            ByRef allReceived As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The parameter's SQL type is inferred from the Integer argument (int). Because its
            ' direction is Output, the incoming value of allReceived is not sent to the server.
            Dim allReceivedParameter As New SqlParameter("@allReceived", allReceived) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSupplyOrder_CheckWeekReceived", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@endDate", endDate),
                allReceivedParameter}, Nothing, transaction, timeout)
            ' The output is read only after the procedure has run. A NULL result becomes Nothing,
            ' which for the Integer allReceived is 0, so a 0 here cannot distinguish a NULL from a
            ' real zero.
            allReceived = If(IsDBNull(allReceivedParameter.Value), Nothing, allReceivedParameter.Value)
            Return result
        End Function
    End Class

End Namespace
