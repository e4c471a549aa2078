Namespace Global.Brinofen.Inventory.BusinessObjects

    ''' <summary>
    ''' Declares no fields or properties, only a public parameterless constructor.
    ''' </summary>
    Public Class SalesItemInventoryItemQuantityCalculationData


        Public Sub New()
        End Sub

    End Class

End Namespace
