Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeAttendance

    End Class

End Namespace
