Namespace Global.Brinofen.BusinessObjects

    Public Class ScheduleInfo


        Public Sub New()
        End Sub

    End Class

    Public Class ScheduleInfoCollection
        Inherits List(Of ScheduleInfo)

        Public Sub New()
        End Sub

    End Class

End Namespace
