Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormInstance

    End Class

End Namespace
