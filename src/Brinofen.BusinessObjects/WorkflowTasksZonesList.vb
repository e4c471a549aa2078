Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTasksZonesList
        Inherits List(Of WorkflowTasksZones)

        Public Sub New()
        End Sub

    End Class

End Namespace
