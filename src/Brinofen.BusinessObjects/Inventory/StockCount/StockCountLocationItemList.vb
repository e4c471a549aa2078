Namespace Global.Brinofen.BusinessObjects.Inventory.StockCount

    Public Class StockCountLocationItemList
        Inherits List(Of StockCountLocationItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one StockCountLocationItem per row until Read returns False and gives each the same
        ''' includeLinkedObjectData flag; with no rows the list stays empty.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New StockCountLocationItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
