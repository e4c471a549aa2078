Namespace Global.Brinofen.BusinessObjects

    Public Class JobTraining

        Public Property JobTrainingID As Long
        Public Property JobID As Long
        Public Property TrainingQualificationID As Long

    End Class

End Namespace
