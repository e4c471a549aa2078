Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Collects update rows; it adds no constructor beyond the default and no members to List.
    ''' </summary>
    Public Class EntitySalesItemUpdateList
        Inherits List(Of EntitySalesItemUpdate)

    End Class

End Namespace
