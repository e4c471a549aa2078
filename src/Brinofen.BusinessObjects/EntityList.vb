Namespace Global.Brinofen.BusinessObjects

    Public Class EntityList
        Inherits List(Of Entity)

    End Class

End Namespace
