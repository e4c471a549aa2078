Namespace Global.Brinofen.BusinessObjects

    Public Class ExportEntityAccSystemAccountClass

        Public Property ExportEntityID As Long
        Public Property EntityID As Long
        Public Property AccSystemID As Long
        Public Property AccountClassID As Long
        Public Property AccountCode As String

    End Class

End Namespace
