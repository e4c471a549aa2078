Namespace Global.Brinofen.BusinessObjects

    <Serializable()>
    Public Class TransactionDataCorrection

        ''' <summary>The store whose transaction summaries are put right.</summary>
        Public Property EntityID As Long

        Public Sub New()
        End Sub

    End Class

End Namespace
