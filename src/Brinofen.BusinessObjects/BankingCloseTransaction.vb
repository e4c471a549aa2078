Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Totals for a set of transactions: the expected and actual deposit, the amount confirmed, and
    ''' how many transactions were counted.
    ''' </summary>
    <Serializable()>
    Public Class BankingCloseTransaction

        Public Property ExpectedDeposit As Decimal
        Public Property ActualDeposit As Decimal
        Public Property AmountConfirmed As Decimal
        Public Property TransactionCount As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads the four columns by name; TransactionCount is held as a Long.
        ''' </summary>
        Public Sub New(ByVal record As IDataRecord, Optional ByVal fullLoad As Boolean = True)
            ExpectedDeposit = ReadField(record, "ExpectedDeposit")
            ActualDeposit = ReadField(record, "ActualDeposit")
            AmountConfirmed = ReadField(record, "AmountConfirmed")
            TransactionCount = ReadField(record, "TransactionCount")
        End Sub
    End Class

End Namespace
