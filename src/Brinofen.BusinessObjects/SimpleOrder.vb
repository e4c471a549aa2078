Namespace Global.Brinofen.BusinessObjects

    Public Class SimpleOrder

        Public Property NOT_SAVED As Boolean

        Public Sub New()
        End Sub

    End Class

End Namespace
