Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSummary


        Public Sub New()
        End Sub

    End Class

End Namespace
