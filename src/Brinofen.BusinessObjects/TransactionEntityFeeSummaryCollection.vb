Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of fee summaries with no members of its own.
    ''' </summary>
    Public Class TransactionEntityFeeSummaryCollection
        Inherits List(Of TransactionEntityFeeSummary)

        Public Sub New()
        End Sub

    End Class

End Namespace
