Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Declares no members, so an instance carries no data of its own.
    ''' </summary>
    Public Class ExportQueueParameter

    End Class

End Namespace
