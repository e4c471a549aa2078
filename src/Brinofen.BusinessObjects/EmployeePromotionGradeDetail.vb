Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGradeDetail

        Public Property EmployeePromotionGradeDetailID As Long
        Public Property EmployeePromotionGradeID As Long
        Public Property TrainingQualificationID As Long
        Public Property Note As String

    End Class

End Namespace
