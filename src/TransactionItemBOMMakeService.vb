' Records one bill-of-materials make event for an item and returns the key read from the KeyColumn
' field of the first returned row. The result stays 0 when no row comes back or the exception
' policy swallows a failure, so 0 means no key was obtained.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionItemBOMMakeService
    Public Shared Function Insert(ByVal entityID As Long, ByVal itemID As Long, ByVal transactionTime As DateTime, ByVal inventoryUnit As String, ByVal inventoryUnitAmount As Double, ByVal inventoryCost As Double, ByVal batchNo As Integer, ByVal batchDate As DateTime, ByVal clerkIDName As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim result As Integer = 0

        Dim dsResult As DataSet = Nothing
        Try
            dsResult = Data.TransactionItemData.qryRENVATECTransactionItemBOMMake_Insert(entityID, itemID, transactionTime, inventoryUnit, inventoryUnitAmount, inventoryCost, batchNo, batchDate, clerkIDName, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' GetFirstRow is also reached after a swallowed failure, when dsResult is still Nothing.
        Dim resultRow As DataRow = GetFirstRow(dsResult)

        If resultRow IsNot Nothing Then
            result = RENVATEC.Utilities.MxDataUtility.IntegerValue(resultRow("KeyColumn"), 0)
        End If

        Return result
    End Function
End Class
