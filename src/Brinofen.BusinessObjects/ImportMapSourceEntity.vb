Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceEntity

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceStoreNumber As String
        Public Property EntityID As Long

    End Class

End Namespace
