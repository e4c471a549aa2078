Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' An empty class with no members or data.
    ''' </summary>
    Public Class MxCustomisationSet

    End Class

End Namespace
