Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Holds a plain list of ItemComponent with no reader constructor. Callers add each component
    ''' themselves.
    ''' </summary>
    Public Class ItemComponentList
        Inherits List(Of ItemComponent)

    End Class

End Namespace
