' Exposes ItemGroupService.GetItemGroupById through IItemGroupService, registered with
' StructureMap under that key via Pluggable.
Imports StructureMap
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

<Pluggable("IItemGroupService")>
Public Class ItemGroupServiceWrapper
    Implements IItemGroupService

    Public Function GetItemGroupById(itemGroupId As Long) As ItemGroup Implements IItemGroupService.GetItemGroupById
        Return ItemGroupService.GetItemGroupById(itemGroupId)
    End Function
End Class
