Namespace Global.Brinofen.BusinessObjects

    Public Class TaxCode

        Public Property Tax As Decimal

        Public Sub New()
        End Sub

    End Class

End Namespace
