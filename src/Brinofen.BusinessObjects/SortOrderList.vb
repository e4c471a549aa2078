Namespace Global.Brinofen.BusinessObjects

    ''' <summary>The columns a saved sort order can name (as the property sorted on).</summary>
    Public Class SortOrderList

        Public Enum SortColumn
            Description
        End Enum

    End Class

End Namespace
