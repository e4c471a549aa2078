Namespace Global.Brinofen.BusinessObjects

    Public Class WorkflowTasksZones

        Public Property ZoneID As Long
        Public Property TaskID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
