Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Utils
Imports Brinofen.Data
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces

''' <summary>The toppings (items) of a break set.</summary>
Public Class ItemToppingService
    Implements IItemToppingService

    ''' <summary>
    ''' The list is built from the reader inside the Using block, so the reader is disposed only
    ''' after the list has read it. Leaving the transaction as Nothing runs the query outside a
    ''' transaction.
    ''' </summary>
    Public Function GetByBreakSetID(ByVal breakSetId As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Global.Brinofen.Inventory.BusinessObjects.ItemToppingList Implements IItemToppingService.GetByBreakSetID
        Using reader As IDataReader = SalesItemBreakData.qryMMSItemTopping_ListByBreakSetID_Reader(breakSetId, transaction)
            Return New Global.Brinofen.Inventory.BusinessObjects.ItemToppingList(reader)
        End Using
    End Function
End Class

''' <summary>Theoretical (recipe) cost of the store's sales in a range, for item groups or sub groups.</summary>
Public Class UsageCostService
    Implements IUsageCostService

    Public Function GetTotalTheoreticalCostByGroup(ByVal entityId As Long, ByVal range As DateTimeRange, ByVal itemGroupIds As String()) As Decimal Implements IUsageCostService.GetTotalTheoreticalCostByGroup
        ' Both totals use one query. The group ids are passed as a comma-joined list and the sub
        ' group list is left empty; for example {"3","8"} becomes "3,8".
        ' GetTotalTheoreticalCostBySubGroup passes them the other way round.
        Return ToDecimal(InventoryReportData.qryMMSUsageCost_GetTotalTheoreticalCost_Scalar(entityId, range.Start, range.End, String.Join(",", itemGroupIds), String.Empty))
    End Function

    Public Function GetTotalTheoreticalCostBySubGroup(ByVal entityId As Long, ByVal range As DateTimeRange, ByVal itemSubGroupIds As String()) As Decimal Implements IUsageCostService.GetTotalTheoreticalCostBySubGroup
        Return ToDecimal(InventoryReportData.qryMMSUsageCost_GetTotalTheoreticalCost_Scalar(entityId, range.Start, range.End, String.Empty, String.Join(",", itemSubGroupIds)))
    End Function

    ''' <summary>
    ''' A Nothing or DBNull scalar, such as when no sales match, becomes 0 instead of failing in
    ''' CDec.
    ''' </summary>
    Private Shared Function ToDecimal(ByVal value As Object) As Decimal
        Return If(value Is Nothing OrElse IsDBNull(value), 0D, CDec(value))
    End Function
End Class

''' <summary>Actual stock counts whose variance from the expected on hand exceeds the tolerance.</summary>
Public Class InvTransactionStockCountService
    Implements IInvTransactionStockCountService

    ''' <summary>
    ''' All rows are read into a list before the reader is disposed, so callers can enumerate the
    ''' result after the query has closed. The stock count type is passed as its integer value.
    ''' </summary>
    Public Function CheckVarianceExceedTolerance(ByVal entityId As Long, ByVal range As DateTimeRange, ByVal toleranceCount As Integer, ByVal stockCountType As StockCountTypeEnum) As IEnumerable(Of InvTransactionStockCountView) Implements IInvTransactionStockCountService.CheckVarianceExceedTolerance
        Dim counts As New List(Of InvTransactionStockCountView)
        Using reader As IDataReader = InventoryData.qryMMSTransactionStockCount_ListVarianceExceedTolerance_Reader(entityId, range.Start, range.End, toleranceCount, CInt(stockCountType))
            While reader.Read()
                counts.Add(New InvTransactionStockCountView(reader))
            End While
        End Using
        Return counts
    End Function
End Class

''' <summary>Adds newly located items to the stores' counts still open.</summary>
Public Class TransactionStockCountLocationDetailService
    Implements ITransactionStockCountLocationDetailService

    Public Sub InsertNewItemsIntoOpenCounts(ByVal entityIds As List(Of Long), ByVal itemIds As List(Of Long)) Implements ITransactionStockCountLocationDetailService.InsertNewItemsIntoOpenCounts
        ' Store and item ids go to the data layer as comma-joined text; for example stores 4 and 9
        ' become "4,9". An empty list yields an empty string.
        InventoryData.qryMMSTransactionStockCountLocationDetail_InsertIntoOpenCounts(String.Join(",", entityIds), String.Join(",", itemIds))
    End Sub
End Class

''' <summary>Product cost classifications (the cost group a product's cost is reported in).</summary>
Public Class ProductCostClassificationService
    Implements IProductCostClassificationService

    ''' <summary>
    ''' Returns True whenever GetByName returns an object for the name.
    ''' </summary>
    Public Function NameExists(ByVal name As String) As Boolean Implements IProductCostClassificationService.NameExists
        Return GetByName(name) IsNot Nothing
    End Function

    Public Function GetByName(ByVal name As String) As ProductCostClassification Implements IProductCostClassificationService.GetByName
        Using reader As IDataReader = InventoryData.qryMMSProductCostClassification_GetByName_Reader(name)
            ' The reader is disposed when the Using block exits, after ReadObject has mapped it.
            Return Data.RepositoryMapper.ReadObject(Of ProductCostClassification)(reader)
        End Using
    End Function

    Public Sub Save(ByVal productCostClassification As ProductCostClassification) Implements IProductCostClassificationService.Save
        InventoryData.qryMMSProductCostClassification_Save(productCostClassification)
    End Sub
End Class
