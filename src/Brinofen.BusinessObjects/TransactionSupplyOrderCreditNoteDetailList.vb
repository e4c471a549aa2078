Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSupplyOrderCreditNoteDetailList
        Inherits List(Of TransactionSupplyOrderCreditNoteDetail)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            ' Consumes the reader to its end, adding one credit note line per row in order. A
            ' reader with no rows leaves the list empty.
            While reader.Read()
                Add(New TransactionSupplyOrderCreditNoteDetail(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
