Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of Group, with no reader constructor, unlike the other lists.
    ''' </summary>
    Public Class GroupList
        Inherits List(Of Group)

    End Class

End Namespace
