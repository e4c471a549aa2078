Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Ascending is 0, so an unset direction means ascending.
    ''' </summary>
    Public Enum SortDirection
        Ascending = 0
        Descending = 1
    End Enum

End Namespace
