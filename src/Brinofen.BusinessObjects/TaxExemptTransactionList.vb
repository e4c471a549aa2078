Namespace Global.Brinofen.BusinessObjects

    Public Class TaxExemptTransaction

        Public Property CustomerName As String

    End Class

    ''' <summary>The tax-exempt report rows of transaction summaries.</summary>
    Public Class TaxExemptTransactionList
        Inherits List(Of TaxExemptTransaction)

        Public Sub New()
        End Sub

        Public Sub New(ByVal summary As TransactionSummary)
            Add(New TaxExemptTransaction With {.CustomerName = summary.CustomerName})
        End Sub

    End Class

End Namespace
