Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Adds nothing to List(Of FloatCount), so callers fill it themselves.
    ''' </summary>
    Public Class FloatCountList
        Inherits List(Of FloatCount)

    End Class

End Namespace
