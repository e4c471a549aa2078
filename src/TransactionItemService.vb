' Writes inventory transaction item rows and reads the latest transaction time for an entity. Each
' path is a single data-layer call wrapped in the Enterprise Library "Service Policy".
Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionItemService

    Public Shared Function Insert(ByVal entityID As Long, ByVal itemID As Long, ByVal inventoryQty As Double, ByVal transactionTime As DateTime, ByVal inventoryCost As Double, ByVal id As Long, ByVal inventoryUnit As String, ByVal businessDay As DateTime, ByVal revenueCentreID As Byte?, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim result As Integer = -1

        Try

            result = Brinofen.Data.TransactionItemData.qryRENVATECTransactionItem_InsertWithValues(entityID, itemID, inventoryQty, transactionTime, inventoryCost, id, inventoryUnit, businessDay, revenueCentreID, transaction, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    Public Shared Function GetLastTransactionItemDateTime(ByVal entityID As Long) As DateTime

        ' DATETIME_NULL is what the method returns when the query fails and the policy swallows
        ' the exception.
        Dim lastDateTime As DateTime = RENVATEC.Utilities.MxConstants.DATETIME_NULL

        Try
            lastDateTime = Brinofen.Data.Core.Inventory.TransactionItemRepository.qryRENVATECTransactionItem_ListLastTransactionTime_Scalar(entityID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                ' When the policy asks for a rethrow, this path returns Nothing instead, which for
                ' a DateTime is DateTime.MinValue, rather than throwing.
                Return Nothing
            End If
        End Try

        Return lastDateTime

    End Function
End Class
