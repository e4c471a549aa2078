Namespace Global.Brinofen.BusinessObjects

    Public Class PeriodCloseMxModuleList
        Inherits List(Of PeriodCloseMxModule)

        Public Sub New()
        End Sub

    End Class

End Namespace
