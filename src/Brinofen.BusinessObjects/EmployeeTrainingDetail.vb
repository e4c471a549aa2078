Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeTrainingDetail

        Public Property EmployeeTrainingDetailID As Long
        Public Property EmployeeTrainingID As Long
        Public Property TrainingCourseID As Long
        Public Property TargetDate As DateTime
        Public Property PercentageComplete As String
        Public Property Status As String

    End Class

End Namespace
