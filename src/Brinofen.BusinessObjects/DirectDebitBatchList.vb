Namespace Global.Brinofen.BusinessObjects

    Public Class DirectDebitBatchList
        Inherits List(Of DirectDebitBatch)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New DirectDebitBatch(reader))
            End While
        End Sub

    End Class

End Namespace
