' Exposes ItemSubGroupService's lookup by ID and its full listing through the IItemSubGroupService
' interface, forwarding each call unchanged so that interface-based callers can use an instance.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Public Class ItemSubGroupServiceWrapper
    Implements IItemSubGroupService

    Public Function GetItemSubGroupById(ByVal itemSubGroupId As Long) As ItemSubGroup Implements IItemSubGroupService.GetItemSubGroupById
        Return ItemSubGroupService.GetItemSubGroupById(itemSubGroupId)
    End Function

    Public Function ListAllItemSubGroups() As ItemSubGroupList Implements IItemSubGroupService.ListAllItemSubGroups
        Return ItemSubGroupService.ListAllItemSubGroups()
    End Function

End Class
