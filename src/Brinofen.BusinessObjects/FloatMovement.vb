Namespace Global.Brinofen.BusinessObjects

    Public Class FloatMovement

    End Class

End Namespace
