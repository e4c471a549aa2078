Namespace Global.Brinofen.BusinessObjects

    Public Class UserDefinableTraceEvent


        Public Sub New()
        End Sub

    End Class

End Namespace
