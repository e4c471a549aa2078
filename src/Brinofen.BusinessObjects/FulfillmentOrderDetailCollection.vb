Namespace Global.Brinofen.BusinessObjects

    Public Class FulfillmentOrderDetailCollection
        Inherits List(Of FulfillmentOrderDetail)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FulfillmentOrderDetail(reader))
            End While
        End Sub

    End Class

End Namespace
