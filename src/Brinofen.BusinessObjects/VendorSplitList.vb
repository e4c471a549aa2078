Namespace Global.Brinofen.BusinessObjects

    Public Class VendorSplit


        Public Sub New()
        End Sub

    End Class

    Public Class VendorSplitList
        Inherits List(Of VendorSplit)

        Public Sub New()
        End Sub

    End Class

End Namespace
