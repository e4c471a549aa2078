Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineValues

    End Class

End Namespace
