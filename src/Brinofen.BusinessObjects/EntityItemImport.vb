Namespace Global.Brinofen.BusinessObjects

    Public Class EntityItemImport

    End Class

End Namespace
