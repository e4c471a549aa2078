Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of MobileCheckedListActionItem, with no reader constructor.
    ''' </summary>
    Public Class MobileCheckedListActionItemList
        Inherits List(Of MobileCheckedListActionItem)

    End Class

End Namespace
