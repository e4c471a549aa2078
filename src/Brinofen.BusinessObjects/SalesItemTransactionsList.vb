Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemTransactionsList
        Inherits List(Of SalesItemTransactions)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads every remaining row into a SalesItemTransactions, in reader order. A reader with
        ''' no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemTransactions(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
