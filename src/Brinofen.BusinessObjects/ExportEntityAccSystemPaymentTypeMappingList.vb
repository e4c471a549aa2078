Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemPaymentTypeMappingList
        Inherits List(Of ExportEntityAccSystemPaymentTypeMapping)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read is called before every row, so a row the caller already read would be skipped;
            ' no rows leaves the list empty and the reader at its end.
            While reader.Read()
                Add(New ExportEntityAccSystemPaymentTypeMapping(reader))
            End While
        End Sub

    End Class

End Namespace
