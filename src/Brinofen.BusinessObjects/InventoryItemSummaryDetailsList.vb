Namespace Global.Brinofen.BusinessObjects

    Public Class InventoryItemSummaryDetailsList
        Inherits DataTable

        Public Sub New()
        End Sub

        ''' <summary>The query's rows as read; the summary has no linked objects to load.</summary>
        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            Load(reader)
        End Sub

    End Class

End Namespace
