Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Groups a cash count, a cash deposit detail and a starting float count into one record.
    ''' </summary>
    <Serializable()>
    Public Class OfflineCashupRecord

        Public Property CashCount As CashCount
        Public Property CashUpDetail As TransactionCashDeposit
        Public Property StartingFloatCount As CashCount

    End Class

End Namespace
