Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a list of Item with one entry per reader row. It is built the same way as
    ''' ItemCollection.
    ''' </summary>
    Public Class ItemList
        Inherits List(Of Item)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            ' Read advances before each Item is built, so the reader must not already be on a row
            ' that the caller wants kept. Zero rows gives an empty list.
            While reader.Read()
                Add(New Item(reader))
            End While
        End Sub

    End Class

End Namespace
