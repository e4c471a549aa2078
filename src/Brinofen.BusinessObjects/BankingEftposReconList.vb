Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class BankingEftposReconList
        Inherits List(Of BankingEftposRecon)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Loops until Read returns False; an empty result leaves the list empty, and the
            ' reader is not closed here.
            While reader.Read()
                Add(New BankingEftposRecon(reader))
            End While
        End Sub
    End Class

End Namespace
