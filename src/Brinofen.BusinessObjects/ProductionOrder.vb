Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Carries only the transaction production order ID, which nothing here sets.
    ''' </summary>
    Public Class ProductionOrder

        Public Property TransactionProductionOrderID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
