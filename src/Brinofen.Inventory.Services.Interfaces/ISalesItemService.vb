Imports Brinofen.Inventory.BusinessObjects

Namespace Global.Brinofen.Inventory.Services.Interfaces
    Public Interface ISalesItemService
        ''' <summary>
        ''' SalesItem carries its id and its cost classification link, which Save receives together.
        ''' </summary>
        Function GetById(salesItemId As Long) As SalesItem
        Sub Save(salesItem As SalesItem)
    End Interface
End Namespace
