Namespace Global.Brinofen.BusinessObjects

    Public Class ItemFormStructuredData

    End Class

End Namespace
