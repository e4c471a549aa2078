' Inserts a transaction check-list row of a given type, linked to an ID and entity, and returns
' the scalar the repository produces. Failures are routed through the Enterprise Library exception
' policy.
Imports Brinofen.Data.Core.Operations
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionCheckListService
    Public Shared Function InsertByTypeByLink(checkListType As String, linkID As Long, entityID As Long, statusValue As Integer, comment As String, checkedBy As String, Optional transaction As IDbTransaction = Nothing) As Long

        Try
            Return TransactionCheckListRepository.qryRENVATECTransactionCheckList_InsertByTypeByLink_Scalar(checkListType, linkID, entityID, statusValue, comment, checkedBy, transaction)
        Catch ex As Exception
            ' The "Service Policy" decides the outcome: when HandleException returns True the
            ' original exception is rethrown; otherwise the error is swallowed and -1 is returned.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return -1
    End Function

End Class
