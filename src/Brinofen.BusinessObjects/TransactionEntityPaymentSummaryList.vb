Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of payment summaries that, unlike the keyed collection, allows two items for
    ''' the same account.
    ''' </summary>
    Public Class TransactionEntityPaymentSummaryList
        Inherits List(Of TransactionEntityPaymentSummary)

        Public Sub New()
        End Sub

    End Class

End Namespace
