Namespace Global.Brinofen.BusinessObjects

    Public Class SessionCommandResponseList
        Inherits List(Of SessionCommandResponse)

        Public Sub New()
        End Sub

    End Class

End Namespace
