Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineCashupRecord

    End Class

End Namespace
