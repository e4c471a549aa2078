Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common.Utils
Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Data.Interfaces

    Public Interface ITransactionStockCountLocationRepository
        ''' <summary>
        ''' dayOpen and dayClose are untyped Objects passed on unchanged; the result is a plain List
        ''' of StockCountLocation.
        ''' </summary>
        Function GetByApplyDate(ByVal entityId As Long, ByVal dayOpen As Object, ByVal dayClose As Object) As List(Of StockCountLocation)
    End Interface

End Namespace
