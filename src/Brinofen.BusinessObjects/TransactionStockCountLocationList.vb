Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionStockCountLocationList
        Inherits List(Of TransactionStockCountLocation)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads to the end of the reader, adding one TransactionStockCountLocation per row in
            ' order and passing includeLinkedObjectData through. No rows gives an empty list.
            While reader.Read()
                Add(New TransactionStockCountLocation(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
