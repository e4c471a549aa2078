Namespace Global.Brinofen.BusinessObjects

    Public Class WalkMeSettings


        Public Sub New()
        End Sub

    End Class

End Namespace
