Namespace Global.Brinofen.BusinessObjects

    Public Class SchedulePayScaleType

        Public Property SchedulePayScaleTypeID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
