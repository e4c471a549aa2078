Namespace Global.Brinofen.BusinessObjects

    Public Class FullyCostedLabourImport

    End Class

End Namespace
