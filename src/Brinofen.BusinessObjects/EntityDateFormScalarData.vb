Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormScalarData

    End Class

End Namespace
