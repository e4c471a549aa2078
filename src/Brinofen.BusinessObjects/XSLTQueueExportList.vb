Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' Filled by callers; unlike the other list classes here, it has no reader constructor.
    ''' </summary>
    Public Class XSLTQueueExportList
        Inherits List(Of XSLTQueueExport)

        Public Sub New()
        End Sub

    End Class

End Namespace
