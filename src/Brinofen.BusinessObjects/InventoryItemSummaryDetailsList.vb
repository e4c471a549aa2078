Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemSummaryDetailsList
        Inherits List(Of InventoryItemSummaryDetails)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New InventoryItemSummaryDetails(reader))
            End While
        End Sub

    End Class

End Namespace
