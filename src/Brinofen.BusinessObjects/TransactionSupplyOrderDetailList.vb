Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Serializable, and its items are the Serializable TransactionSupplyOrderDetail, so the whole
    ''' list can be serialized.
    ''' </summary>
    <Serializable()>
    Public Class TransactionSupplyOrderDetailList
        Inherits List(Of TransactionSupplyOrderDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads to the end of the reader, adding one detail per row in order.
            While reader.Read()
                Add(New TransactionSupplyOrderDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
