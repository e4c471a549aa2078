Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no constructors, so it starts empty and is filled with Add.
    ''' </summary>
    Public Class EntityLocationList
        Inherits List(Of EntityLocation)

    End Class

End Namespace
