Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has no reader constructor; items are added through the inherited List methods.
    ''' </summary>
    Public Class TransactionSummaryList
        Inherits List(Of TransactionSummary)

        Public Sub New()
        End Sub

    End Class

End Namespace
