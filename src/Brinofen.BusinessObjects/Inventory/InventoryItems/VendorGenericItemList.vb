Namespace Global.Brinofen.BusinessObjects.Inventory.InventoryItems

    Public Class VendorGenericItemList
        Inherits List(Of VendorGenericItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds one VendorGenericItem per remaining row and passes includeLinkedObjectData to
        ''' each one unchanged; the reader ends exhausted.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorGenericItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
