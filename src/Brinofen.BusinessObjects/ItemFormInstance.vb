Namespace Global.Brinofen.BusinessObjects

    Public Class ItemFormInstance

    End Class

End Namespace
