Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineFloatCountRecord

        Public Property CashCount As Integer
        Public Property FloatCountDetail As String
        Public Property RegisterConfirmations As String

    End Class

End Namespace
