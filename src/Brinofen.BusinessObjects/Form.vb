Namespace Global.Brinofen.BusinessObjects

    Public Class Form

    End Class

End Namespace
