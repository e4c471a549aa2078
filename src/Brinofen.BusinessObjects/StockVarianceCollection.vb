Namespace Global.Brinofen.BusinessObjects

    Public Class StockVarianceCollection
        Inherits List(Of StockVariance)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each row and adds one StockVariance per row, in order. A reader with
        ''' no rows gives an empty collection.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New StockVariance(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
