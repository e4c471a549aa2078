Namespace Global.Brinofen.PromotionPath

    ''' <summary>
    ''' A plain property bag; the parameterless constructor lets it be created empty and filled
    ''' property by property.
    ''' </summary>
    Public Class PromotionPathJobActions

        Public Property JobAction As String
        Public Property PromotionPathJobActionId As Long
        Public Property PromotionPathJobID As Long
        Public Property ToJobID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
