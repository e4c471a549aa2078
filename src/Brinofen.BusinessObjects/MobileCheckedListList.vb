Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of MobileCheckedList tables, adding no members.
    ''' </summary>
    Public Class MobileCheckedListList
        Inherits List(Of MobileCheckedList)

    End Class

End Namespace
