Namespace Global.Brinofen.BusinessObjects

    Public Class ImportMapSourceJobs

        Public Property ImportMapSourceID As Long
        Public Property ImportEntityID As Long
        Public Property SourceJobCode As String
        Public Property JobID As Long

    End Class

End Namespace
