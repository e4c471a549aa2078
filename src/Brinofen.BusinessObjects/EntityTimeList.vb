Namespace Global.Brinofen.BusinessObjects

    Public Class EntityTimeList
        Inherits List(Of EntityTime)

    End Class

End Namespace
