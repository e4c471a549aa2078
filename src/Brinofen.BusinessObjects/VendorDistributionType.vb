Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionType


        Public Sub New()
        End Sub

    End Class

End Namespace
