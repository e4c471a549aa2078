Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemSummaryDetailsList
        Inherits DataTable


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Load(reader)
        End Sub

    End Class

End Namespace
