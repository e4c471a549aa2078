Namespace Global.Brinofen.BusinessObjects

    Public Class MxSystem

    End Class

End Namespace
