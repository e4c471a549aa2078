Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class PaymentTypeList
        Inherits List(Of PaymentType)

        Public Sub New()
        End Sub

    End Class

End Namespace
