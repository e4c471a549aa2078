Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares item sub-group reads: one sub-group by its ID, or the full list.
    ''' </summary>
    Public Interface IItemSubGroupService
        Function GetItemSubGroupById(itemSubGroupId As Long) As ItemSubGroup
        Function ListAllItemSubGroups() As ItemSubGroupList
    End Interface
End Namespace
