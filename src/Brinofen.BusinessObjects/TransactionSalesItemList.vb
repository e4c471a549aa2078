Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesItemList
        Inherits List(Of TransactionSalesItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one TransactionSalesItem per remaining row, in reader order. An empty result gives
        ''' an empty list, and the reader is left open for the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
