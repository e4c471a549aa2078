Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface ITransactionItemRepository
        ''' <summary>
        ''' The ByEntity forms take one entity and a typed DateTimeRange and return a single
        ''' Decimal.
        ''' </summary>
        Function GetCostByGroupByEntityForRange(ByVal entityId As Long, ByVal itemGroupIds As String(), ByVal openCloseTime As DateTimeRange) As Decimal
        ''' <summary>
        ''' The ForMultipleEntities forms take a list of entity ids and an untyped range, and return
        ''' a Dictionary from Long keys to Decimal values instead of one sum.
        ''' </summary>
        Function GetCostByGroupForMultipleEntitiesForRange(ByVal entityIdList As List(Of Long), ByVal itemGroupIds As String(), ByVal range As Object) As Dictionary(Of Long, Decimal)
        Function GetCostBySubGroupByEntityForRange(ByVal entityId As Long, ByVal itemGroupIds As String(), ByVal openCloseTime As DateTimeRange) As Decimal
        Function GetCostBySubGroupForMultipleEntitiesForRange(ByVal entityIdList As List(Of Long), ByVal itemGroupIds As String(), ByVal range As Object) As Dictionary(Of Long, Decimal)
    End Interface

End Namespace
