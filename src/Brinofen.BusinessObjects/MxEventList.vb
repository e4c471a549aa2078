Namespace Global.Brinofen.BusinessObjects

    Public Class MxEventList
        Inherits List(Of MxEvent)

    End Class

End Namespace
