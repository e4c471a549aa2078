Namespace Global.Brinofen.BusinessObjects

    Public Class ScheduledOrderTracker


        Public Sub New()
        End Sub

    End Class

    Public Class ScheduledOrderTrackerCollection
        Inherits List(Of ScheduledOrderTracker)

        Public Sub New()
        End Sub

    End Class

End Namespace
