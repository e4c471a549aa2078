Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class TransactionDataCorrection


        Public Sub New()
        End Sub

    End Class

End Namespace
