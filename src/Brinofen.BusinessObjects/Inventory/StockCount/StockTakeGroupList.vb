Namespace Global.Brinofen.BusinessObjects.Inventory.StockCount

    Public Class StockTakeGroupList
        Inherits List(Of StockTakeGroup)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Reads until the reader is exhausted, building one StockTakeGroup per row and passing
        ''' each the same flag.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New StockTakeGroup(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
