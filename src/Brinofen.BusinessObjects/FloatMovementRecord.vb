Namespace Global.Brinofen.BusinessObjects

    Public Class FloatMovementRecord

    End Class

End Namespace
