Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTraining

        Public Property EmployeeTrainingID As Long
        Public Property UserID As Long
        Public Property TrainingQualificationID As Long
        Public Property TargetDate As DateTime
        Public Property PercentageComplete As String
        Public Property Status As String

    End Class

End Namespace
