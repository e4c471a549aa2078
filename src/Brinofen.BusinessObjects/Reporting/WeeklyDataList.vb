Namespace Global.Brinofen.BusinessObjects.Reporting

    Public Class WeeklyData


        Public Sub New()
        End Sub

    End Class

    Public Class WeeklyDataList
        Inherits List(Of WeeklyData)

        Public Sub New()
        End Sub

    End Class

End Namespace
