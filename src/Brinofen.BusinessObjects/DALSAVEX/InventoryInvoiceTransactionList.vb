Namespace Global.Brinofen.BusinessObjects.DALSAVEX

    Public Class InventoryInvoiceTransactionList
        Inherits List(Of InventoryInvoiceTransaction)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InventoryInvoiceTransaction(reader))
            End While
        End Sub

    End Class

End Namespace
