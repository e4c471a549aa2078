Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A typed list of users with no members of its own and no reader constructor.
    ''' </summary>
    Public Class BusinessUserList
        Inherits List(Of BusinessUser)
    End Class

End Namespace
