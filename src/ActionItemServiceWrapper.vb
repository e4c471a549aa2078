' Instance adapter that lets a StructureMap container supply IActionItemService under its
' Pluggable key. Each interface call is forwarded unchanged to the matching shared method of
' ActionItemService, with no error handling or state added here.
Imports Brinofen.Services.Interfaces
Imports StructureMap
Imports Brinofen.BusinessObjects

<Pluggable("IActionItemService")> _
Public Class ActionItemServiceWrapper
	Implements IActionItemService


	Public Function GetAllLabourInstances(args As ActionItemFilterArguments) As Dictionary(Of Date, ActionItemInstanceList) Implements IActionItemService.GetAllLabourInstances
		Return Brinofen.Services.ActionItemService.GetAllLabourInstances(args)
	End Function
	Public Function SaveOrderActionItem(actionItem As ActionItem) As Integer Implements IActionItemService.SaveOrderActionItem
		Return Brinofen.Services.ActionItemService.SaveOrderActionItem(actionItem)
	End Function
	public Function ListActionItemsByEntity(filterArguments As ActionItemFilterArguments) As  ActionItemList Implements IActionItemService.ListActionItemsByEntity
		Return Brinofen.Services.ActionItemService.ListActionItemsByEntity(filterArguments)
	End Function
   End Class
