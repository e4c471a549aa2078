Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineFloatCountRecord

        Public Property CashCount As CashCount
        Public Property FloatCountDetail As FloatCount
        Public Property RegisterConfirmations As RegisterConfirmationList

    End Class

End Namespace
