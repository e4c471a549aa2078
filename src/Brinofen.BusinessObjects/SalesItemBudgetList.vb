Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemBudgetList
        Inherits List(Of SalesItemBudget)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Consumes the reader to its end and adds one budget per row, in reader order. A reader
        ''' with no rows gives an empty list.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemBudget(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
