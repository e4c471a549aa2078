Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSummary

        Public Property CustomerName As String

    End Class

End Namespace
