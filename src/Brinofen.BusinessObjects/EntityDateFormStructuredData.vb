Namespace Global.Brinofen.BusinessObjects

    Public Class EntityDateFormStructuredData

    End Class

End Namespace
