Namespace Global.Brinofen.PromotionPath

    ''' <summary>
    ''' A plain property bag holding a promotion path ID, a job ID and its own row ID.
    ''' </summary>
    Public Class PromotionPathJobs

        Public Property PromotionPathID As Long
        Public Property JobID As Long
        Public Property PromotionPathJobID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
