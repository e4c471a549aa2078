Namespace Global.Brinofen.BusinessObjects

    Public Class VendorDistributionFormatList
        Inherits List(Of VendorDistributionFormat)

        Public Sub New()
        End Sub

    End Class

End Namespace
