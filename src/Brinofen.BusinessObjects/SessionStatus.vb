Namespace Global.Brinofen.BusinessObjects

    Public Class SessionStatus


        Public Sub New()
        End Sub

    End Class

End Namespace
