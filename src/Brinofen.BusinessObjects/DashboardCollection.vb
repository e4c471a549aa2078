Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Adds nothing to DataTable; its columns come from whatever fills it.
    ''' </summary>
    Public Class DashboardCollection
        Inherits DataTable

    End Class

End Namespace
