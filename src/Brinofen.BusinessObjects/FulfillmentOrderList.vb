Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentOrderList
        Inherits List(Of FulfillmentOrder)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' One order per row; repeated order IDs are kept here, whereas
            ' FulfillmentOrderCollection rejects them.
            While reader.Read()
                Add(New FulfillmentOrder(reader))
            End While
        End Sub

    End Class

End Namespace
