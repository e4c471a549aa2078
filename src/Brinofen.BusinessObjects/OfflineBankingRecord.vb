Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineBankingRecord

    End Class

End Namespace
