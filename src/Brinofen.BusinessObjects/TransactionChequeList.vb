Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Cheques built from a data reader.
    ''' </summary>
    Public Class TransactionChequeList
        Inherits List(Of TransactionCheque)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Reads rows until Read returns False and adds one cheque per row, so a reader with no
            ' rows gives an empty list.
            While reader.Read()
                Add(New TransactionCheque(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
