Namespace Global.Brinofen.BusinessObjects

    Public Class FormList
        Inherits List(Of Form)

    End Class

End Namespace
