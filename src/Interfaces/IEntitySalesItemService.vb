Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Administration
Imports Brinofen.Common
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.BusinessObjects.Inventory

Namespace Interfaces
    Public Interface IEntitySalesItemService
        Function GetEntitySalesItemCost(entityId As Long, salesItemId As Long) As Decimal
    End Interface
End Namespace
