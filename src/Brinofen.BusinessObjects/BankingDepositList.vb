Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingDepositList
        Inherits List(Of BankingDeposit)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Each Read moves to the next row, and the BankingDeposit constructor reads that
            ' current row; the reader stays open for the caller.
            While reader.Read()
                Add(New BankingDeposit(reader))
            End While
        End Sub
    End Class

End Namespace
