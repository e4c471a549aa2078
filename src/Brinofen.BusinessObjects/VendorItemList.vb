Namespace Global.Brinofen.BusinessObjects

    Public Class VendorItemList
        Inherits List(Of VendorItem)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one VendorItem per row until Read returns False. Rows read before this call are not
        ''' included, and the reader is left open.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New VendorItem(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
