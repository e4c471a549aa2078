Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionStockCountLocationDetailList
        Inherits List(Of TransactionStockCountLocationDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Consumes the reader to its end, adding one detail per row in reader order. An empty
            ' result leaves the list empty, and the reader isn't closed here.
            While reader.Read()
                Add(New TransactionStockCountLocationDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
