Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup that returns the item group with the given ID.
    ''' </summary>
    Public Interface IItemGroupService
        Function GetItemGroupById(itemGroupId As Long) As ItemGroup
    End Interface
End Namespace
