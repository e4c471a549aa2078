Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A plain list of cash deposits with no reader constructor.
    ''' </summary>
    Public Class TransactionCashDepositList
        Inherits List(Of TransactionCashDeposit)

        Public Sub New()
        End Sub

    End Class

End Namespace
