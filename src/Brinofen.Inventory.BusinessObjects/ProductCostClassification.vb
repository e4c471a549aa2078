Namespace Global.Brinofen.Inventory.BusinessObjects

    Public Class ProductCostClassification

        Public Property Name As String
        Public Property Description As String
        ''' <summary>
        ''' Starts as an empty list on each new instance, so links can be added without a null
        ''' check.
        ''' </summary>
        Public Property SalesItemProductCostClassifications As New List(Of SalesItemProductCostClassification)

        Public Sub New()
        End Sub

    End Class

End Namespace
