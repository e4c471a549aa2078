Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A season of a brand; SeasonRepository maps it to and from the Season procedures by these properties' names.</summary>
    Public Class Season

        Public Property SeasonID As Integer
        Public Property BrandID As Integer
        Public Property Name As String

        Public Sub New()
        End Sub

    End Class

End Namespace
