Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionDataCorrection


        Public Sub New()
        End Sub

    End Class

End Namespace
