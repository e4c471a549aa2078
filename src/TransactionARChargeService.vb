' Fetches AR charge transactions for listing and batch export, returning Nothing in place of a
' DataSet that fails DataSetValid and routing data-layer failures through the "Service Policy"
' exception policy, which decides whether to rethrow.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Data.Core.Financial.OperatingFund
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionARChargeService


    Public Shared Function ListByEntityTypeStatus(ByVal entityID As Long, _
                                                 ByVal transactionType As Long, _
                                                 ByVal status As String) As DataSet

        Dim ds As DataSet = Nothing
        Try
            ' Filters by entity, transaction type and status together; the result is returned only
            ' when DataSetValid accepts it.
            ds = TransactionARChargeData.qryMMSTransactionARCharge_ListByEntityTypeStatus(entityID, transactionType, status)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    '------------------------------------------------------
    '-- Export Data used for Batch & Accountability -----
    '-----------------------------------------------------
    Public Shared Function GetExportData(ByVal stroreIDs As String) As DataSet

        Dim ds As DataSet = Nothing
        Try
            ' The store IDs go to the data call as one string, unchanged, so any splitting or
            ' format rules are left to that call.
            ds = TransactionARChargeData.qryMMSTransactionARCharge_ExportData(stroreIDs)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetItemIdFromTransactionARCharge(ByVal iTransaction_num As Long) As Long
        ' Unlike the other methods this has no Try block, so repository errors reach the caller
        ' without passing through the exception policy.
        Return TransactionARChargeRepository.GetItemIdFromTransactionARCharge_Scalar(iTransaction_num)
    End Function

End Class
