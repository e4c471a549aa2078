Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module PolledDataTransactionMessageProcessingData

        Public Function qryMMSPolledDataTransactionMessageProcessing_Delete(ByVal uniqueMessageId As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPolledDataTransactionMessageProcessing_Delete", {New SqlParameter("@uniqueMessageId", uniqueMessageId)}, Nothing, transaction, timeout)
        End Function

        Public Function qryMMSPolledDataTransactionMessageProcessing_Insert(ByVal uniqueMessageId As String, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPolledDataTransactionMessageProcessing_Insert", {New SqlParameter("@uniqueMessageId", uniqueMessageId)}, Nothing, transaction, timeout)
        End Function
    End Module

End Namespace
