Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingVoucherReconList
        Inherits List(Of BankingVoucherRecon)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Builds one BankingVoucherRecon per row; with no rows the list stays empty, and the
            ' reader is left open.
            While reader.Read()
                Add(New BankingVoucherRecon(reader))
            End While
        End Sub
    End Class

End Namespace
