Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingPettyCashReconList
        Inherits List(Of BankingPettyCashRecon)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal fullLoad As Boolean = True)
            While reader.Read()
                ' Each row becomes one BankingPettyCashRecon, built inside the loop because the
                ' reader's current row changes on every Read.
                Add(New BankingPettyCashRecon(reader))
            End While
        End Sub
    End Class

End Namespace
