Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no members, so instances carry no data of their own.
    ''' </summary>
    Public Class ImportCacheKeyExtras

    End Class

End Namespace
