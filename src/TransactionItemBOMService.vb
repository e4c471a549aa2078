' Inserts one bill-of-materials line holding the item, unit, amount, cost and the Integer make ID
' it belongs to, optionally inside a caller's transaction. It returns the query's result, or -1
' when the exception policy swallows a failure.
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionItemBOMService
    Public Shared Function Insert(ByVal itemID As Long, ByVal inventoryUnit As String, ByVal inventoryUnitAmount As Double, ByVal inventoryCost As Double, ByVal transactionItemBOMMakeID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionItemData.qryRENVATECTransactionItemBOM_Insert(itemID, inventoryUnit, inventoryUnitAmount, inventoryCost, transactionItemBOMMakeID, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function
End Class
