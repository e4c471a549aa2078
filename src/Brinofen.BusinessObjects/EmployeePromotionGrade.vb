Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeePromotionGrade

        Public Property EmployeePromotionGradeID As Long
        Public Property GradeCode As String
        Public Property Name As String
        Public Property Level As Integer
        Public Property TimeHeld As String

    End Class

End Namespace
