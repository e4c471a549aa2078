Namespace Global.Brinofen.BusinessObjects

    Public Class StandardOrderList
        Inherits List(Of StandardOrder)

        Public Sub New()
        End Sub

    End Class

End Namespace
