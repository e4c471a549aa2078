Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class TransactionSummary

        Public Property CustomerName As String

    End Class

End Namespace
