Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects.Inventory.InventoryItems

    ''' <summary>
    ''' Pairs a generic vendor item ID with a vendor item ID.
    ''' </summary>
    Public Class VendorGenericItem

        Public Property GenericVendorItemId As Long
        Public Property VendorItemId As Long

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes the two ID columns from the row the reader is on; advancing the reader is the
        ''' caller's job, as in VendorGenericItemList.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            GenericVendorItemId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "GenericVendorItemId", Nothing)
            VendorItemId = MxDataUtility.TryGetValueFromReader(Of Long)(reader, "VendorItemId", Nothing)
        End Sub

    End Class

End Namespace
