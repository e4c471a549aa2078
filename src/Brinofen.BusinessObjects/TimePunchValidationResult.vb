Namespace Global.Brinofen.BusinessObjects

    Public Class TimePunchValidationResult


        Public Sub New()
        End Sub

    End Class

End Namespace
