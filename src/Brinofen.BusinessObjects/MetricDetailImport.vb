Namespace Global.Brinofen.BusinessObjects

    Public Class MetricDetailImport


        Public Sub New()
        End Sub

    End Class

End Namespace
