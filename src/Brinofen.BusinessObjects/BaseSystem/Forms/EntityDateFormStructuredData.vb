Namespace Global.Brinofen.BusinessObjects.BaseSystem.Forms

    Public Class EntityDateFormStructuredData

    End Class

End Namespace
