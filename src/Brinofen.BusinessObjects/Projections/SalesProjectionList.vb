Namespace Global.Brinofen.BusinessObjects.Projections

    Public Class SalesProjectionList
        Inherits List(Of SalesProjection)

        Public Property TotalProjections As String

        Public Sub New()
        End Sub

    End Class

End Namespace
