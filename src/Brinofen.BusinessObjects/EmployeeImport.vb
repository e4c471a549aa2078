Namespace Global.Brinofen.BusinessObjects

    Public Class EmployeeImport

    End Class

End Namespace
