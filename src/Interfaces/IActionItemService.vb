Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IActionItemService
        ''' <summary>
        ''' Keys the result by Date, so there is at most one ActionItemInstanceList per date.
        ''' </summary>
        Function GetAllLabourInstances(args As ActionItemFilterArguments) As Dictionary(Of Date, ActionItemInstanceList)
        Function SaveOrderActionItem(actionItem As ActionItem) As Integer
        ''' <summary>
        ''' Shares ActionItemFilterArguments with the labour-instance lookup.
        ''' </summary>
        Function ListActionItemsByEntity(filterArguments As ActionItemFilterArguments) As ActionItemList
    End Interface
End Namespace
