Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module TransactionSummaryData

        Public Function qryMMSTransactionSummary_SaveNonPolled(ByVal entityID As Long, ByVal transactionDate As DateTime, ByVal grossSales As Object, ByVal tax As Object, ByVal fullName As Object, ByVal value6 As Object, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal periodNo As Integer, ByVal fiscalYear As String, ByVal discounts As Object, ByVal customerCount As Object, ByRef transactionSummaryID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim transactionSummaryIDParameter As New SqlParameter("@transactionSummaryID", transactionSummaryID) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryMMSTransactionSummary_SaveNonPolled", {New SqlParameter("@entityID", entityID), New SqlParameter("@transactionDate", transactionDate), New SqlParameter("@grossSales", grossSales), New SqlParameter("@tax", tax), New SqlParameter("@fullName", fullName), New SqlParameter("@value6", value6), New SqlParameter("@startDate", startDate), New SqlParameter("@endDate", endDate), New SqlParameter("@periodNo", periodNo), New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@discounts", discounts), New SqlParameter("@customerCount", customerCount), transactionSummaryIDParameter}, Nothing, transaction)
            transactionSummaryID = If(IsDBNull(transactionSummaryIDParameter.Value), Nothing, transactionSummaryIDParameter.Value)
            Return result
        End Function
    End Module

End Namespace
