Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionTransferDetailList
        Inherits List(Of TransactionTransferDetail)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads from the reader's current position to its end, adding one detail per row in reader
        ''' order. An empty result gives an empty list, and the reader is left open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionTransferDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
