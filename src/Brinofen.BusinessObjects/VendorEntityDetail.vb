Namespace Global.Brinofen.BusinessObjects

    Public Class VendorEntityDetail


        Public Sub New()
        End Sub

    End Class

End Namespace
