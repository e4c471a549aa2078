Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Has only a parameterless constructor, so items are added after creation.
    ''' </summary>
    Public Class SimpleOrderItemList
        Inherits List(Of SimpleOrderItem)

        Public Sub New()
        End Sub

    End Class

End Namespace
