Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A class with no members, so it holds no data.
    ''' </summary>
    Public Class ModifierUsage

    End Class

End Namespace
