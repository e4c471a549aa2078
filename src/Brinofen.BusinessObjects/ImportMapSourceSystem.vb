Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceSystem

        Public Property SourceSystemName As String
        Public Property ImportMapSourceID As Long

    End Class

End Namespace
