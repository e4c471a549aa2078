Namespace Global.Brinofen.BusinessObjects

    Public Class RewardsBalance


        Public Sub New()
        End Sub

    End Class

End Namespace
