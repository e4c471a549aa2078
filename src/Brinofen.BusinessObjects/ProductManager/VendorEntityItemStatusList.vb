Namespace Global.Brinofen.BusinessObjects.ProductManager

    Public Class VendorEntityItemStatus


        Public Sub New()
        End Sub

    End Class

    Public Class VendorEntityItemStatusList
        Inherits List(Of VendorEntityItemStatus)

        Public Sub New()
        End Sub

    End Class

End Namespace
