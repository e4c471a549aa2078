Namespace Global.Brinofen.BusinessObjects

    Public Class OfflineCashupRecord

        Public Property CashUpDetail As String
        Public Property StartingFloatCount As Integer
        Public Property CashCount As Integer

    End Class

End Namespace
