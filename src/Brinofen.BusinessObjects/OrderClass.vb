Namespace Global.Brinofen.BusinessObjects

    Public Class OrderClass

        Public Property OrderClassId As Long

    End Class

End Namespace
