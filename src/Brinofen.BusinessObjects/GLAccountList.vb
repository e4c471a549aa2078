Namespace Global.Brinofen.BusinessObjects

    Public Class GLAccountList
        Inherits List(Of GLAccount)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One account per row until Read returns False; an empty result gives an empty list.
            While reader.Read()
                Add(New GLAccount(reader))
            End While
        End Sub

    End Class

End Namespace
