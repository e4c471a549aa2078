Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyOpsReport


        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyOpsReportList
        Inherits List(Of WeeklyOpsReport)

        Public Sub New()
        End Sub

    End Class

End Namespace
