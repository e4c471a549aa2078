Namespace Global.Brinofen.BusinessObjects

    Public Class FloatMovementSummary

    End Class

End Namespace
