Namespace Global.Brinofen.BusinessObjects

    Public Class Season


        Public Sub New()
        End Sub

    End Class

End Namespace
