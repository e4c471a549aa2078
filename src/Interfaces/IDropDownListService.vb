Namespace Interfaces
    Public Interface IDropDownListService
        ''' <summary>
        ''' Two DataSet lists per list ID: localised and plain.
        ''' </summary>
        Function LocalisedListByListId(listID As Long) As DataSet
        Function ListByListID(listID As Long) As DataSet
    End Interface
End Namespace
