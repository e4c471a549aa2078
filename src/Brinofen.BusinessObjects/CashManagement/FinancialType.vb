Namespace Global.Brinofen.BusinessObjects.CashManagement

    ''' <summary>
    ''' The kinds of financial groups: a financial group belongs to one type, and the services pass
    ''' the type to the data layer as its Short/Integer value (@financialTypeEnum).
    ''' </summary>
    Public NotInheritable Class FinancialType

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The numbers are not given by the code that uses them; Banking groups the banking close,
        ''' CashDeposit the cashier deposits, and TransactionCashDeposit is the aggregate type the
        ''' POS (Radiant) cashier deposits once used.
        ''' </summary>
        Public Enum Type As Short
            Banking = 1
            CashDeposit = 2
            TransactionCashDeposit = 3
        End Enum

    End Class

End Namespace
