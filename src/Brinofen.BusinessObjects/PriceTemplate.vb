Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no properties; only a parameterless constructor exists.
    ''' </summary>
    Public Class PriceTemplate


        Public Sub New()
        End Sub

    End Class

End Namespace
