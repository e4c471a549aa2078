Namespace Global.Brinofen.BusinessObjects

    Public Class DashboardCollection
        Inherits List(Of Dashboard)

    End Class

End Namespace
