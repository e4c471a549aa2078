Namespace Global.Brinofen.BusinessObjects.Inventory

    ''' <summary>
    ''' Adds nothing to DataTable; its columns come from whatever fills it.
    ''' </summary>
    Public Class DLPSDisplayItemList
        Inherits DataTable

    End Class

End Namespace
