Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineSync

    End Class

End Namespace
