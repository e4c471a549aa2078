Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.Inventory.Services.Interfaces

''' <summary>Item class (shared ingredient) usage of a sale, posted to the class's stock.</summary>
Public Class TransactionItemClassService
    Implements ITransactionItemClassService

    Public Sub Save(ByVal itemClassId As Long, ByVal entityId As Long, ByVal transactionDate As Date, ByVal quantity As Double, ByVal cost As Decimal, ByVal unit As String, ByVal transactionSalesItemId As Long, ByVal businessDay As Date) Implements ITransactionItemClassService.Save
        ItemClassData.qryMMSTransactionItemClass_Insert(itemClassId, entityId, transactionDate, quantity, cost, unit, transactionSalesItemId, businessDay)
    End Sub
End Class

''' <summary>Item class adjustments (spoilage, sampling) with their reason.</summary>
Public Class TransactionItemClassAdjustService
    Implements ITransactionItemClassAdjustService

    Public Sub Save(ByVal entityId As Long, ByVal itemClassId As Long, ByVal transactionDate As Date, ByVal adjustType As String, ByVal unit As String, ByVal cost As Decimal, ByVal quantity As Double, ByVal reason As String,
                    ByVal salesItemId As Long?, ByVal transactionWasteId As Long?, ByVal businessDay As Date) Implements ITransactionItemClassAdjustService.Save
        ItemClassData.qryMMSTransactionItemClassAdjust_Insert(entityId, itemClassId, transactionDate, adjustType, unit, cost, quantity, reason, salesItemId, transactionWasteId, businessDay)
    End Sub
End Class

''' <summary>A store's item class cost: the average of its member items' current unit costs.</summary>
Public Class EntityItemClassService
    Implements IEntityItemClassService

    ''' <summary>Recalculates and stores the class's cost at the store; returns the new cost.</summary>
    Public Function UpdateEntityItemClassCost(ByVal entityId As Long, ByVal itemClassId As Long, ByVal transaction As SqlTransaction) As Decimal Implements IEntityItemClassService.UpdateEntityItemClassCost
        Dim cost = ItemClassData.qryMMSEntityItemClass_UpdateCost_Scalar(entityId, itemClassId, transaction)
        Return If(cost Is Nothing OrElse IsDBNull(cost), 0D, CDec(cost))
    End Function
End Class
