Namespace Global.Brinofen.BusinessObjects

    Public Class PurchaseOrderList
        Inherits List(Of PurchaseOrder)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Calls Read before each order, so a fresh reader starts at its first row and rows already
        ''' read are skipped.
        ''' </summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New PurchaseOrder(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
