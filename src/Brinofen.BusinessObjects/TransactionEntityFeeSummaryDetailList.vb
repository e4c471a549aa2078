Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of fee details, one item per day.
    ''' </summary>
    Public Class TransactionEntityFeeSummaryDetailList
        Inherits List(Of TransactionEntityFeeSummaryDetail)

        Public Sub New()
        End Sub

    End Class

End Namespace
