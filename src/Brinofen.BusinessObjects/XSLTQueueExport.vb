Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class XSLTQueueExport

        Public Property EntityID As Long
        Public Property TimeToExport As DateTime?
        Public Property XSLTQueueExportID As Long?

        Public Sub New()
        End Sub

    End Class

End Namespace
