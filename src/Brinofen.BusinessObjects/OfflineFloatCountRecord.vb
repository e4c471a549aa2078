Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineFloatCountRecord

    End Class

End Namespace
