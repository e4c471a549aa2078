Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDetail


        Public Sub New()
        End Sub

    End Class

End Namespace
