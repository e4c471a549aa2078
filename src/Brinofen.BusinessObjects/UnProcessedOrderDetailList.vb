Namespace Global.Brinofen.BusinessObjects

    Public Class UnProcessedOrderDetail


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class UnProcessedOrderDetailList
        Inherits List(Of UnProcessedOrderDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New UnProcessedOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
