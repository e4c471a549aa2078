Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemList
        Inherits List(Of SalesItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Drains the reader row by row into SalesItem objects. The caller gets an empty list if
        ''' the query returned no rows.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
