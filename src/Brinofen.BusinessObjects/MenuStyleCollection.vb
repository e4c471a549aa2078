Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' A DataTable subclass that defines no columns or members of its own.
    ''' </summary>
    Public Class MenuStyleCollection
        Inherits DataTable

    End Class

End Namespace
