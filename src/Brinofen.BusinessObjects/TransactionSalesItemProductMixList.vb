Namespace Global.Brinofen.BusinessObjects

    Public Class TransactionSalesItemProductMixList
        Inherits List(Of TransactionSalesItemProductMix)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes every remaining reader row in order, one item per row, and leaves the reader
        ''' open for the caller.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New TransactionSalesItemProductMix(reader, includeLinkedObjectData))
            End While
        End Sub

        ''' <summary>
        ''' Builds one item per row in table order through the DataRow constructor, with
        ''' includeLinkedObjectData left at its default. The table itself is not changed.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New TransactionSalesItemProductMix(row))
            Next
        End Sub

    End Class

End Namespace
