Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingTransactionList
        Inherits List(Of BankingTransaction)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New BankingTransaction(reader))
            End While
            ' Closes the reader after the last row, as BankingList does; the other List-based
            ' constructors here leave it open.
            reader.Close()
        End Sub

    End Class

End Namespace
