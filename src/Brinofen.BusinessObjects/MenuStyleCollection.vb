Namespace Global.Brinofen.BusinessObjects

    Public Class MenuStyleCollection
        Inherits List(Of MenuStyle)

    End Class

End Namespace
