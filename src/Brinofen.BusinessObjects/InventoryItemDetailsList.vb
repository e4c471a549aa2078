Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemDetailsList
        Inherits List(Of InventoryItemDetails)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InventoryItemDetails(reader))
            End While
        End Sub

    End Class

End Namespace
